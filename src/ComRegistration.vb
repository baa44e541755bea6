Imports Microsoft.Win32
Imports System.Reflection
Imports System.Runtime.InteropServices

''' <summary>
''' The registry work of the control's Register and Unregister functions: the entries under
''' HKEY_CLASSES_ROOT\CLSID\{the class's GUID} by which an ActiveX host finds and loads the
''' control, besides those that regasm itself writes.
''' </summary>
Friend Module ComRegistration

    Private ReadOnly EntryNames As String() = {"Control", "MiscStatus", "TypeLib", "Version"}

    Private Function ClassKeyName(ByVal t As Type) As String
        Return "CLSID\" & t.GUID.ToString("B")
    End Function

    Friend Sub RegisterControl(ByVal t As Type)
        Using classKey As RegistryKey = Registry.ClassesRoot.CreateSubKey(ClassKeyName(t))
            classKey.CreateSubKey("Control").Close()
            Using miscStatus As RegistryKey = classKey.CreateSubKey("MiscStatus")
                ' OLEMISC_RECOMPOSEONRESIZE, INSIDEOUT, ACTIVATEWHENVISIBLE and SETCLIENTSITEFIRST.
                miscStatus.SetValue("", "131457")
            End Using
            Using typeLib As RegistryKey = classKey.CreateSubKey("TypeLib")
                typeLib.SetValue("", "{" & t.Assembly.GetCustomAttribute(Of GuidAttribute)().Value & "}")
            End Using
            Using version As RegistryKey = classKey.CreateSubKey("Version")
                Dim v As Version = t.Assembly.GetName().Version
                version.SetValue("", v.Major & "." & v.Minor)
            End Using
        End Using
    End Sub

    Friend Sub UnregisterControl(ByVal t As Type)
        For Each name As String In EntryNames
            Registry.ClassesRoot.DeleteSubKey(ClassKeyName(t) & "\" & name, False)
        Next
    End Sub

End Module
