' Two shared helpers write and read one registry value through NativeMethods wrappers of the Win32
' registry calls, and handle only the DWORD and string types. Each call opens or creates the
' subkey under the given root, does one set or query, and closes the handle it opened before
' returning, so no key handle outlives the call. RegSetValue reports success as a Boolean.
' RegGetValue gives back the caller's default whenever the key, the value or the type does not
' fit, or an exception occurs.
Imports System.Text
Imports Microsoft.Win32

''' <summary>
''' Regクラスをインスタンスせずに静的に持つ方法だとファイナライズの関係なのか
''' レジストリキーを開放できないことが多く、関数で警告が出てしまう
''' WOW64_64キーを具体的に検出して、接続していることを把握
''' →　レジストリキーを開放するように1ファイル1クラスが基本
''' </summary>
Public Class clsRegistryWOW64_64Key
#Region "Variable"
    ''' <summary>
    ''' Returns True only when both the create/open and the write return 0; for any other regType
    ''' the key is still created and closed, but the result stays False.
    ''' </summary>
    Friend Shared Function RegSetValue(ByVal hKey As NativeMethods.HKeyConstants, _
                                       ByVal subKey As String, _
                                       ByVal valName As String, _
                                       ByVal regType As NativeMethods.RegTypeConstants, _
                                       ByVal varValue As Object) As Boolean

        Dim resultCode As Integer
        Dim wRegValue As Integer
        Dim value As Boolean = False
        Dim handleKey As IntPtr

        ' RegCreateKeyEx opens the subkey or creates it when absent, so writing to a missing path
        ' creates that path; the access mask is fixed and the handle comes back in handleKey.
        resultCode = NativeMethods.RegCreateKeyEx(hKey, subKey, _
                                                 0&, _
                                                 "", _
                                                 0&, _
                                                 &H13F, _
                                                 Nothing, _
                                                 handleKey, _
                                                 0&)

        ' The registry calls return 0 on success, and handleKey holds a usable handle only in this
        ' branch, which is why it is closed only here.
        If resultCode = 0& Then
            Select Case regType
                Case NativeMethods.RegTypeConstants.REG_DWORD
                    ' CType raises an exception out of this method when varValue cannot be
                    ' converted to Integer, since nothing here catches it.
                    wRegValue = CType(varValue, Integer)
                    resultCode = NativeMethods.RegSetValueEx(handleKey, _
                                                            valName, _
                                                            0&, _
                                                            NativeMethods.RegTypeConstants.REG_DWORD, _
                                                            wRegValue, _
                                                            Len(wRegValue))

                    If resultCode = 0& Then
                        value = True
                    End If
                Case NativeMethods.RegTypeConstants.REG_SZ
                    Dim regData As String = CStr(varValue)

                    resultCode = NativeMethods.RegSetValueEx(handleKey, _
                                                            valName, _
                                                            0&, _
                                                            NativeMethods.RegTypeConstants.REG_SZ, _
                                                            regData, _
                                                            System.Text.Encoding.Unicode.GetBytes(regData).Length + 1)
                    If resultCode = 0& Then
                        value = True
                    End If
            End Select

            NativeMethods.RegCloseKey(handleKey)
        End If

        Return value
    End Function

    ''' <summary>
    ''' Returns the stored Integer or String, or defaultValue when the key cannot be opened, the
    ''' query fails, regType is neither type, or anything throws.
    ''' </summary>
    Friend Shared Function RegGetValue(ByVal hKey As NativeMethods.HKeyConstants, _
                                       ByVal subKey As String, _
                                       ByVal valName As String, _
                                       ByVal regType As NativeMethods.RegTypeConstants, _
                                       ByVal defaultValue As Object) As Object

        Dim resultCode As Integer
        Dim value As Object = defaultValue
        Dim handleKey As IntPtr
        Dim wRegValue As Integer
        Dim regData As Byte()
        Dim gch As System.Runtime.InteropServices.GCHandle
        Dim regValue As String
        ' Lets the Finally block close a handle only when RegOpenKeyEx actually produced one.
        Dim keyOpened As Boolean = False

        Try
            ' Unlike RegSetValue, this only opens an existing key, so a missing subkey leaves
            ' defaultValue as the result.
            resultCode = NativeMethods.RegOpenKeyEx(hKey, _
                                                   subKey, _
                                                   0&, _
                                                   &H119, _
                                                   handleKey)

            If resultCode = 0& Then
                keyOpened = True
                Select Case regType
                    Case NativeMethods.RegTypeConstants.REG_DWORD
                        wRegValue = 0

                        ' The size of 4 matches the Integer that receives the DWORD.
                        resultCode = NativeMethods.RegQueryValueEx(handleKey, _
                                                                valName, _
                                                                0&, _
                                                                NativeMethods.RegTypeConstants.REG_DWORD, _
                                                                wRegValue, _
                                                                4)

                        If resultCode = 0& Then
                            value = wRegValue
                        End If

                    Case NativeMethods.RegTypeConstants.REG_SZ
                        ' An upper bound of 256 gives 257 bytes, about 128 UTF-16 characters; a
                        ' longer value makes the query return a nonzero code, so the default is
                        ' kept.
                        ReDim regData(256)
                        ' The buffer is pinned so that the address passed to native code stays
                        ' valid while it writes there; the handle is released in Finally.
                        gch = System.Runtime.InteropServices.GCHandle.Alloc(regData, Runtime.InteropServices.GCHandleType.Pinned)
                        ' Zero-filling the buffer makes the bytes after the returned data NUL,
                        ' which the terminator search below relies on.
                        For i As Integer = 0 To regData.Length - 1
                            regData(i) = &H0
                        Next

                        resultCode = NativeMethods.RegQueryValueEx(handleKey, _
                                                                   valName, _
                                                                   0&, _
                                                                   NativeMethods.RegTypeConstants.REG_SZ, _
                                                                   gch.AddrOfPinnedObject, _
                                                                   regData.Length)

                        If resultCode = 0& Then
                            ' The bytes are decoded as UTF-16 and cut at the first NUL. If the buffer
                            ' holds no NUL, IndexOf returns -1 and Substring throws, which the Catch
                            ' turns into defaultValue.
                            regValue = Encoding.Unicode.GetString(regData)
                            value = regValue.Substring(0, regValue.IndexOf(ControlChars.NullChar))
                        End If
                End Select
            End If

        Catch ex As Exception
            ' Any exception, including one from Substring, discards a partial result in favour of
            ' the default.
            value = defaultValue
        Finally
            ' gch stays unallocated unless the string branch ran, and IsAllocated keeps Free from
            ' being called on it then.
            If gch.IsAllocated Then
                gch.Free()
            End If
            If keyOpened Then
                resultCode = NativeMethods.RegCloseKey(handleKey)
            End If
        End Try

        Return value
    End Function
#End Region
End Class
