Imports System.IO
Imports System.Windows.Forms
Imports System.Net.NetworkInformation
Imports System
Imports System.Text
Imports System.Collections.Generic
Imports System.Security.Cryptography

Public Class dlgInputSerialKey

    ''' <summary>
    ''' Holds the five serial-key boxes in input order. The closing handler joins their text in this
    ''' order, and the TextChanged handler uses each box's index to find the next one.
    ''' </summary>
    Private _tbxSerialKeyList As List(Of TextBox)

    Public Sub New()
        ' この呼び出しはデザイナーで必要です。  
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        _tbxSerialKeyList = New List(Of TextBox)
        _tbxSerialKeyList.Add(tbxSerialKey1)
        _tbxSerialKeyList.Add(tbxSerialKey2)
        _tbxSerialKeyList.Add(tbxSerialKey3)
        _tbxSerialKeyList.Add(tbxSerialKey4)
        _tbxSerialKeyList.Add(tbxSerialKey5)

        For Each tbx As TextBox In _tbxSerialKeyList
            ' All five boxes share one handler, which looks up the sender's position in the list
            ' to decide where focus goes next.
            AddHandler tbx.TextChanged, AddressOf tbxSerialKey_TextChanged
        Next
    End Sub

    Private Sub dlgInputName_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' タイトル設定
        Me.Text = clsMos.AppConstName
        ' The close button is disabled, so the dialog is expected to close through its buttons,
        ' which set DialogResult before FormClosing runs.
        clsCommon.DisableCloseButton(Me.Handle)
    End Sub

    Private Sub dlgInputExamNo_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' キャンセル時は入力チェックしない
        If DialogResult = Windows.Forms.DialogResult.Yes Then
            Dim serialKey As String = ""
            For Each tbx As TextBox In _tbxSerialKeyList
                serialKey = serialKey & tbx.Text
            Next
            ' Upper-cases the text and converts full-width characters to half-width, so full-width
            ' "ab12" becomes "AB12" before the checks.
            serialKey = StrConv(StrConv(serialKey, vbUpperCase, 0), vbNarrow, 0)

            ' Both checks must pass. The joined text must be non-empty ASCII letters and digits,
            ' and its encryption keyed with AppConstName must equal clsMos.SerialKey.
            If Not _IsDigitAlpha(serialKey) OrElse Not IsSerialKey(serialKey) Then
                ' 数字以外の場合
                Call dlgMessage.ShowDialog("シリアルキーが異なります。再入力してください。", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Cancelling the close keeps the dialog open for re-entry.
                e.Cancel = True
            Else
                '数字の場合
                Dim authFile As String = Path.Combine(clsMosBase.GetAuthFolderPath(), "code.txt")
                Dim macaddress As String = ""
                Dim encrypted As String = ""
                ' Stores clsMos.SerialKey encrypted with this machine's first non-empty MAC
                ' address. If no adapter reports an address, nothing is written.
                macaddress = GetMacAddress()
                If macaddress <> "" Then
                    encrypted = EncryptString(clsMos.SerialKey, macaddress)
                    ' The False argument makes the writer overwrite any existing code.txt.
                    Dim writer As StreamWriter = New StreamWriter(authFile, False, Encoding.GetEncoding("shift_jis"))
                    writer.Write(encrypted)
                    writer.Close()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reads code.txt and tries each interface's MAC address as the password until a decryption
    ''' gives neither "" nor "Error". Returns "" when the file is missing; otherwise it returns the
    ''' last decryption result, which is "Error" if no address fits.
    ''' </summary>
    Public Function getSerialKey() As String
        Dim authFile As String = Path.Combine(clsMosBase.GetAuthFolderPath(), "code.txt")
        Dim serialKey As String = ""
        Dim inStr As String = ""

        If File.Exists(authFile) Then
            '読込み
            Dim reader As StreamReader = New StreamReader(authFile, Encoding.GetEncoding("shift_jis"))
            inStr = reader.ReadToEnd()
            reader.Close()
            Dim ni() As System.Net.NetworkInformation.NetworkInterface = System.Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces()
            Dim card As System.Net.NetworkInformation.NetworkInterface
            Dim pa As System.Net.NetworkInformation.PhysicalAddress
            Dim macaddress As String = ""
            For Each card In ni
                pa = card.GetPhysicalAddress()
                macaddress = pa.ToString()
                serialKey = DecryptString(inStr, macaddress)
                ' Trying every interface still finds the right address if it is no longer the
                ' first non-empty one.
                If serialKey <> "" And serialKey <> "Error" Then
                    Exit For
                End If
            Next
        End If
        Return serialKey
    End Function

    Private Function _IsDigitAlpha(ByVal value As String) As Boolean
        Dim i As Integer
        If Len(value) = 0 Then
            Return False
        End If
        ' Mid is 1-based, so i runs from 1 to the length inclusive, and each character is matched
        ' against the ASCII letter/digit class.
        For i = 1 To Len(value)
            If Not Mid(value, i, 1) Like "[a-zA-Z0-9]" Then
                Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' The typed key is never compared directly. It is encrypted with AppConstName as the password,
    ''' and the Base64 result is compared with clsMos.SerialKey.
    ''' </summary>
    Public Function IsSerialKey(ByVal value As String) As Boolean
        Dim encrypt As String = ""

        encrypt = EncryptString(value, clsMos.AppConstName)
        If encrypt = clsMos.SerialKey Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Compares a value with clsMos.SerialKey. The DecryptString failure value "Error" also shows a
    ''' re-entry message; any other mismatch, including "", returns False silently.
    ''' </summary>
    Public Function IsSerialKeyTwice(ByVal value As String) As Boolean
        If value = clsMos.SerialKey Then
            Return True
        ElseIf value = "Error" Then
            Call dlgMessage.ShowDialog("保持していたシリアルキーが異なります。" & vbCrLf & "再入力してください。", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If
        Return False
    End Function

    ''' <summary>
    ''' Returns the first interface address whose text is non-empty, or "" if none has one.
    ''' PhysicalAddress.ToString gives hex digits without separators.
    ''' </summary>
    Friend Function GetMacAddress() As String
        Dim ni() As System.Net.NetworkInformation.NetworkInterface = System.Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces()
        '利用可能な最初のネットワークインターフェイスの物理アドレスを取得する
        Dim card As System.Net.NetworkInformation.NetworkInterface
        Dim pa As System.Net.NetworkInformation.PhysicalAddress
        Dim macaddress As String = ""

        For Each card In ni
            pa = card.GetPhysicalAddress()
            macaddress = pa.ToString()
            If macaddress <> "" Then
                Exit For
            End If
        Next
        Return macaddress
    End Function

    ''' <summary>
    ''' Key and IV both come from the password, so the same input and password always give the same
    ''' Base64 output. IsSerialKey relies on this to compare ciphertexts.
    ''' </summary>
    Public Shared Function EncryptString(ByVal sourceString As String, ByVal password As String) As String
        Dim rijndael As RijndaelManaged = New RijndaelManaged()
        Dim key(-1) As Byte
        Dim iv(-1) As Byte
        ' With RijndaelManaged's default 256-bit key and 128-bit block, this derives 32 key bytes
        ' and 16 IV bytes.
        GenerateKeyFromPassword(password, rijndael.KeySize, key, rijndael.BlockSize, iv)
        rijndael.Key = key
        rijndael.IV = iv
        Dim strBytes() As Byte = System.Text.Encoding.UTF8.GetBytes(sourceString)
        Dim encryptor As ICryptoTransform = rijndael.CreateEncryptor()
        Dim destBytes() As Byte = encryptor.TransformFinalBlock(strBytes, 0, strBytes.Length)
        encryptor.Dispose()
        Return Convert.ToBase64String(destBytes)
    End Function

    ''' <summary>
    ''' Any failure, such as invalid Base64 or a padding mismatch under a wrong password, becomes
    ''' the string "Error" instead of an exception, so callers must test for that value.
    ''' </summary>
    Public Shared Function DecryptString(ByVal sourceString As String, ByVal password As String) As String
        Dim decryptedString As String
        Try
            Dim rijndael As RijndaelManaged = New RijndaelManaged()
            Dim key(-1) As Byte
            Dim iv(-1) As Byte
            GenerateKeyFromPassword(password, rijndael.KeySize, key, rijndael.BlockSize, iv)
            rijndael.Key = key
            rijndael.IV = iv
            Dim strBytes() As Byte = System.Convert.FromBase64String(sourceString)
            Dim decryptor As ICryptoTransform = rijndael.CreateDecryptor()
            Dim decryptedBytes() As Byte
            decryptedBytes = decryptor.TransformFinalBlock(strBytes, 0, strBytes.Length)
            decryptor.Dispose()
            decryptedString = System.Text.Encoding.UTF8.GetString(decryptedBytes)
        Catch ex As Exception
            decryptedString = "Error"
        End Try
        Return decryptedString
    End Function

    ''' <summary>
    ''' Takes the key and then the IV from one PBKDF2 stream with a fixed salt and 1000 iterations.
    ''' Reordering the two GetBytes calls would change every ciphertext, so existing code.txt files
    ''' would no longer decrypt.
    ''' </summary>
    Private Shared Sub GenerateKeyFromPassword(ByVal password As String, ByVal keySize As Integer, ByRef key() As Byte, ByVal blockSize As Integer, ByRef iv() As Byte)
        Dim saltBytes() As Byte = Encoding.UTF8.GetBytes("MOS2013Application")
        Dim deriveBytes As New Rfc2898DeriveBytes(password, saltBytes)
        deriveBytes.IterationCount = 1000
        ' Sizes arrive in bits; integer division gives bytes, e.g. 256 \ 8 = 32.
        key = deriveBytes.GetBytes(keySize \ 8)
        iv = deriveBytes.GetBytes(blockSize \ 8)
    End Sub

    Private Sub tbxSerialKey_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim tbxSerialKey As TextBox = DirectCast(sender, TextBox)
        ' Acts only once a box reaches its MaxLength, whether the text was typed or pasted.
        If tbxSerialKey.Text.Length >= tbxSerialKey.MaxLength Then
            '文字数がMaxLengthになったら次のテキストボックスへ移動する
            For idx As Integer = 0 To _tbxSerialKeyList.Count - 1 - 1
                If _tbxSerialKeyList(idx).Equals(tbxSerialKey) Then
                    _tbxSerialKeyList(idx + 1).Focus()
                    _tbxSerialKeyList(idx + 1).SelectAll()
                    Exit For
                End If
            Next
            ' The last box has no successor, so focus goes to btnYes instead.
            If _tbxSerialKeyList(_tbxSerialKeyList.Count - 1).Equals(tbxSerialKey) Then
                'btnYesへフォーカスに移動する｡
                btnYes.Focus()
            End If
        End If
    End Sub
End Class
