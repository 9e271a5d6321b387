Imports MOS2016

''' <summary>
''' What the start menu checks before the serial key, and the file names every exam job uses.
''' </summary>
Public Class StartUpTests

    <Fact>
    Public Sub StartUpChecks_PassOnThisMachine()
        ' velrovikStartMenu_Load refuses to start unless the screen has 96 dpi on both axes.
        Dim dpi As clsCommon.Dpi = clsCommon.GetDpi()
        Assert.Equal(CSng(clsMosBase.RequirementDpi), dpi.x)
        Assert.Equal(CSng(clsMosBase.RequirementDpi), dpi.y)
        ' No Office or browser window is open, so the window checks find nothing.
        Assert.Equal(IntPtr.Zero, NativeMethods.FindWindow("XLMAIN", Nothing))
        Assert.NotEqual(0, NativeMethods.ECISKUtilIsOtherAppRun())
    End Sub

    <Fact>
    Public Sub ExamFileNames_FollowTheSourceExtension()
        Assert.Equal("mogi3.xlsx", clsMosBase.ExamFileName("x.xlsx", 3))
        Assert.Equal("mogi3-kadai2.xlsx", clsMosBase.ExamFileName("x.xlsx", 3, 2))
        Assert.Equal("mogi3", clsMosBase.ExamFileName("x", 3))
        Assert.Equal("20261215093000-4.bk", clsMosBase.ExamReviewFileName(4, "20261215093000"))
        Assert.EndsWith(IO.Path.Combine("temp", "2-05"), clsMosBase.ExamTempFolderPath(2, 5))
    End Sub

    <Fact>
    Public Sub MainIcon_IsEmbedded()
        ' Every form's constructor loads it, so no form opens without it.
        Assert.NotNull(clsMosBase.GetMainIcon())
    End Sub

    <Fact>
    Public Sub PictureButton_RaisesClickAsItself()
        Dim button As New ucPictureButtonPanel()
        Dim clickedBy As Object = Nothing
        AddHandler button.Click, Sub(sender, e) clickedBy = sender
        ' The inner panel covers the whole button, so a click lands on it.
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(button.pnlButton, {EventArgs.Empty})
        Assert.Same(button, clickedBy)

        button.Enabled = False
        clickedBy = Nothing
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(button.pnlButton, {EventArgs.Empty})
        Assert.Null(clickedBy)
    End Sub

End Class
