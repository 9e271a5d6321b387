' Stand-in for Excel's object model, for running the program without Excel.
' Microsoft.Vbe.Interop: the VBA project types the program names (its macro reader is not called).

Namespace Microsoft.Vbe.Interop

    Public Class VBComponents
        Inherits List(Of VBComponent)
    End Class

    Public Class VBComponent
        Public Property CodeModule As New CodeModule
    End Class

    Public Class CodeModule
        Public Property Code As New List(Of String)

        Public ReadOnly Property CountOfLines As Integer
            Get
                Return Code.Count
            End Get
        End Property

        Public ReadOnly Property Lines(StartLine As Integer, Count As Integer) As String
            Get
                Return String.Join(vbCrLf, Code.Skip(StartLine - 1).Take(Count))
            End Get
        End Property
    End Class

End Namespace
