' Reads and writes string values in the Windows registry. Both functions pick the root key from a
' RegistryHive value through the same Select Case. ReadRegValue opens a subkey read-only, returns
' the value as text and reports problems through its ByRef ErrInfo argument. WriteToRegistry opens
' the subkey for writing, creating it when absent, and reports only success or failure.
Option Strict On
Option Explicit On
Imports System.Globalization
Imports Microsoft.Win32

Module ModRegistry

    Public Function ReadRegValue(ByVal Hive As RegistryHive, ByVal Key As String, ByVal ValueName As String, Optional ByRef ErrInfo As String = "") As String

        ' Starting at ClassesRoot means a hive value that no Case matches falls back to that root.
        Dim baseKey As RegistryKey = Registry.ClassesRoot
        Dim ChildKey As RegistryKey = Nothing
        Dim strName As String = ""

        Select Case Hive
            Case RegistryHive.ClassesRoot
                baseKey = Registry.ClassesRoot
            Case RegistryHive.CurrentConfig
                baseKey = Registry.CurrentConfig
            Case RegistryHive.CurrentUser
                baseKey = Registry.CurrentUser
            Case RegistryHive.DynData
                baseKey = Registry.DynData
            Case RegistryHive.LocalMachine
                baseKey = Registry.LocalMachine
            Case RegistryHive.PerformanceData
                baseKey = Registry.PerformanceData
            Case RegistryHive.Users
                baseKey = Registry.Users
        End Select

        Try
            ChildKey = baseKey.OpenSubKey(Key)

            If Not ChildKey Is Nothing Then
                ' If the value name does not exist, GetValue returns Nothing, so ToString throws
                ' and the Catch stores that exception's message in ErrInfo.
                strName = ChildKey.GetValue(ValueName).ToString
            End If

        Catch ex As Exception
            ErrInfo = ex.Message
        Finally
            ' This runs after the Catch, so an exception message is kept. Otherwise a missing
            ' subkey or an empty value sets this generic text, unless the caller passed a
            ' non-empty ErrInfo.
            If ErrInfo = "" And strName = "" Then
                ErrInfo = "No value found for requested registry key"
            End If
            If ChildKey IsNot Nothing Then ChildKey.Close()
        End Try
        Return strName
    End Function

    Public Function WriteToRegistry(ByVal ParentKeyHive As RegistryHive, ByVal SubKeyName As String, ByVal ValueName As String, ByVal Value As String) As Boolean
        Dim RegSuccess As Boolean

        Dim baseKey As RegistryKey = Registry.ClassesRoot
        Try
            Select Case ParentKeyHive
                Case RegistryHive.ClassesRoot
                    baseKey = Registry.ClassesRoot
                Case RegistryHive.CurrentConfig
                    baseKey = Registry.CurrentConfig
                Case RegistryHive.CurrentUser
                    baseKey = Registry.CurrentUser
                Case RegistryHive.DynData
                    baseKey = Registry.DynData
                Case RegistryHive.LocalMachine
                    baseKey = Registry.LocalMachine
                Case RegistryHive.PerformanceData
                    baseKey = Registry.PerformanceData
                Case RegistryHive.Users
                    baseKey = Registry.Users
            End Select
            ' True opens the key writable; Nothing means the subkey is absent, and CreateSubKey
            ' then creates it.
            Dim RgKey As RegistryKey = baseKey.OpenSubKey(SubKeyName, True)
            If RgKey Is Nothing Then
                RgKey = baseKey.CreateSubKey(SubKeyName)
            End If
            RgKey.SetValue(ValueName, Value.ToString(CultureInfo.CurrentCulture))
            RgKey.Close()
            RegSuccess = True
        Catch ex As Exception
            ' Any exception, such as denied access, is reported only as False.
            RegSuccess = False
        End Try
        Return RegSuccess

    End Function

End Module
