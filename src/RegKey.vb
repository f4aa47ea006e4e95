' Reads and writes Windows registry values under a predefined root, chosen by integer constants
' that the Win32.RegistryHKEY enum mirrors. Each of the three routines maps the root constant onto
' a Microsoft.Win32.Registry base key, opens or creates the subkey, uses it, and closes it in a
' Finally block. The reads start from the caller's default and keep it whenever any step throws.
' The write swallows its errors too, so no routine reports a failure to its caller.
Option Strict Off
Option Explicit On
Module RegKey
    Public Const HKEY_CLASSES_ROOT As Integer = &H80000000
    Public Const HKEY_CURRENT_USER As Integer = &H80000001
    Public Const HKEY_LOCAL_MACHINE As Integer = &H80000002
    Public Const HKEY_USERS As Integer = &H80000003

    ''' <summary>
    ''' Returns intDefault when the subkey is missing, because OpenSubKey then gives Nothing and the
    ''' GetValue call throws. It also returns intDefault when the stored value cannot be converted
    ''' to Integer under Option Strict Off, since both exceptions end in the empty Catch.
    ''' </summary>
    Public Function GetSettingNumeric(ByRef intRoot As Integer, ByRef strSubKey As String, ByRef strName As String, ByRef intDefault As Integer) As Integer
        Dim regKey As Microsoft.Win32.RegistryKey = Nothing
        GetSettingNumeric = intDefault
        Try
            Select Case intRoot
                Case HKEY_CLASSES_ROOT
                    regKey = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey(strSubKey)
                Case HKEY_CURRENT_USER
                    regKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(strSubKey)
                Case HKEY_LOCAL_MACHINE
                    regKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(strSubKey)
                Case HKEY_USERS
                    regKey = Microsoft.Win32.Registry.Users.OpenSubKey(strSubKey)
                Case Else
                    ' Any root value not matched above, zero included, falls through to
                    ' CurrentConfig.
                    regKey = Microsoft.Win32.Registry.CurrentConfig.OpenSubKey(strSubKey)
            End Select
            GetSettingNumeric = regKey.GetValue(strName, intDefault)
        Catch ex As System.Exception
        Finally
            ' Closing in Finally releases the key handle whether the read succeeded or its
            ' exception was swallowed.
            If Not regKey Is Nothing Then
                regKey.Close()
            End If
        End Try
    End Function

    Public Function GetSettingString(ByRef intRoot As Integer, ByRef strSubKey As String, ByRef strName As String, ByRef strDefault As Object) As String
        Dim regKey As Microsoft.Win32.RegistryKey = Nothing
        GetSettingString = strDefault
        Try
            Select Case intRoot
                Case HKEY_CLASSES_ROOT
                    regKey = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey(strSubKey)
                Case HKEY_CURRENT_USER
                    regKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(strSubKey)
                Case HKEY_LOCAL_MACHINE
                    regKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(strSubKey)
                Case HKEY_USERS
                    regKey = Microsoft.Win32.Registry.Users.OpenSubKey(strSubKey)
                Case Else
                    regKey = Microsoft.Win32.Registry.CurrentConfig.OpenSubKey(strSubKey)
            End Select
            ' The Object from GetValue is converted to String implicitly; if that conversion
            ' throws, the default assigned first is what returns.
            GetSettingString = regKey.GetValue(strName, strDefault)
        Catch ex As System.Exception
        Finally
            If Not regKey Is Nothing Then
                regKey.Close()
            End If
        End Try
    End Function

    Public Sub SaveSettingValue(ByRef intRoot As Integer, ByRef strSubKey As String, ByRef strName As String, ByRef objValue As Object)
        Dim regKey As Microsoft.Win32.RegistryKey = Nothing
        Dim i As Integer
        Dim strParentKey As String
        Dim strChildKey As String
        Try
            ' Collapses a doubled separator right after the first backslash. For SOFTWARE\\App, i
            ' is 9, the parent is SOFTWARE and the child \App loses its leading backslash, giving
            ' SOFTWARE\App; a trailing SOFTWARE\ becomes SOFTWARE. Because strSubKey is ByRef, the
            ' rewritten path reaches a caller that passed a variable.
            i = InStr(strSubKey, "\", CompareMethod.Binary)
            If i > 0 Then
                strParentKey = Left(strSubKey, i - 1)
                strChildKey = Mid(strSubKey, i + 1)
                If Left(strChildKey, 1) = "\" Then
                    strChildKey = Mid(strChildKey, 2)
                End If
                If Len(strChildKey) > 0 Then
                    strSubKey = strParentKey & "\" & strChildKey
                Else
                    strSubKey = strParentKey
                End If
            End If
            Select Case intRoot
                Case HKEY_CLASSES_ROOT
                    ' CreateSubKey opens the path for writing and creates any missing keys along
                    ' it.
                    regKey = Microsoft.Win32.Registry.ClassesRoot.CreateSubKey(strSubKey)
                Case HKEY_CURRENT_USER
                    regKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(strSubKey)
                Case HKEY_LOCAL_MACHINE
                    regKey = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(strSubKey)
                Case HKEY_USERS
                    regKey = Microsoft.Win32.Registry.Users.CreateSubKey(strSubKey)
                Case Else
                    regKey = Microsoft.Win32.Registry.CurrentConfig.CreateSubKey(strSubKey)
            End Select
            ' The stored value kind follows the runtime type of objValue; a failure such as denied
            ' access is swallowed, so the caller cannot tell the write did not happen.
            regKey.SetValue(strName, objValue)
        Catch ex As System.Exception
        Finally
            If Not regKey Is Nothing Then
                regKey.Close()
            End If
        End Try
    End Sub
End Module

Namespace Win32
    ''' <summary>
    ''' The predefined registry keys, with the values of RegKey's constants.
    ''' </summary>
    Public Enum RegistryHKEY
        ''' <summary>
        ''' Each member copies the module constant, so a RegistryHKEY cast to Integer picks the same
        ''' branch in the module's Select Case blocks.
        ''' </summary>
        HKEY_CLASSES_ROOT = RegKey.HKEY_CLASSES_ROOT
        HKEY_CURRENT_USER = RegKey.HKEY_CURRENT_USER
        HKEY_LOCAL_MACHINE = RegKey.HKEY_LOCAL_MACHINE
        HKEY_USERS = RegKey.HKEY_USERS
    End Enum
End Namespace
