' Holds shared helpers: the version string, the translation ResourceManager the forms read
' captions from, and reading and writing string values under one fixed subkey of
' HKEY_CURRENT_USER. Both registry helpers show exceptions in a message box and swallow them, so
' callers never receive a failure.
Imports Microsoft.Win32
Imports System.Resources

Module Utils
    Public Const VERSION = "v1.0.9"
    ''' <summary>
    ''' GetString looks names up in the embedded WinFormStrings resources of this assembly; an
    ''' unknown name yields Nothing.
    ''' </summary>
    Public Translation As ResourceManager = New ResourceManager("WordConnector.WinFormStrings", System.Reflection.Assembly.GetExecutingAssembly())
    Private regpath As String = "SOFTWARE\quasarix\WordConnector"


    ''' <summary>
    ''' Opens the subkey read-only. A missing subkey or an exception yields an empty string, while a
    ''' missing value under an existing subkey yields Nothing.
    ''' </summary>
    Public Function getRegistryContent(ByVal wert As String) As String
        Try
            Dim RegKey As RegistryKey
            RegKey = Registry.CurrentUser
            Dim RegKey2 As RegistryKey
            RegKey2 = RegKey.OpenSubKey(regpath)
            If Not RegKey2 Is Nothing Then
                Dim valueRead As String
                valueRead = RegKey2.GetValue(wert)
                RegKey2.Close()
                Return valueRead
            Else
                Return ""
            End If
        Catch ex As Exception
            MsgBox("getRegistryContent " & regpath & " " & wert & ": " & ex.Message, MsgBoxStyle.Critical)
            Return ""
        End Try
    End Function

    Public Sub writeRegistryContent(ByVal keyname As String, ByVal regvalue As String)
        Try
            Dim RegKey As RegistryKey
            RegKey = Registry.CurrentUser
            Dim RegKey2 As RegistryKey
            ' The subkey is created if absent and then reopened with write access, because
            ' OpenSubKey without True returns a read-only key that rejects SetValue.
            RegKey2 = RegKey.OpenSubKey(regpath)
            If RegKey2 Is Nothing Then
                RegKey.CreateSubKey(regpath).Close()
            Else
                RegKey2.Close()
            End If
            Dim RegKey3 As RegistryKey
            RegKey3 = RegKey.OpenSubKey(regpath, True)
            RegKey3.SetValue(keyname, regvalue)
            RegKey3.Close()
            RegKey.Close()
            Exit Sub
        Catch ex As Exception
            MsgBox("writeRegistryContent " & keyname & " " & regvalue & ": " & ex.Message, MsgBoxStyle.Critical)
            Exit Sub
        End Try
    End Sub


End Module
