Imports System.Reflection
Imports System.Runtime.InteropServices
Imports Microsoft.Win32

''' <summary>
''' The control's registration functions, called as regasm calls them. Under Mono the registry
''' keeps its keys in files.
''' </summary>
Public Class ComRegistrationTests

    ''' <summary>
    ''' Finds the one non-public shared method carrying the marker attribute and invokes it with the
    ''' control's type, as regasm passes the type; Single throws if there are none or several.
    ''' </summary>
    Private Shared Sub CallAsRegasm(ByVal marker As Type)
        Dim t As Type = GetType(InteropToolStripControl)
        t.GetMethods(BindingFlags.NonPublic Or BindingFlags.Static).Single(Function(m) m.IsDefined(marker, False)).Invoke(Nothing, New Object() {t})
    End Sub

    ''' <summary>
    ''' Returns Nothing for a missing key, so an assertion on a removed entry fails on its value
    ''' instead of throwing.
    ''' </summary>
    Private Shared Function DefaultValue(ByVal keyName As String) As Object
        Using key As RegistryKey = Registry.ClassesRoot.OpenSubKey(keyName)
            Return If(key Is Nothing, Nothing, key.GetValue(""))
        End Using
    End Function

    <Fact>
    Public Sub RegisterWritesTheControlsEntriesAndUnregisterRemovesOnlyThem()
        Dim classKey As String = "CLSID\{" & InteropToolStripControl.ClassId & "}"
        ' regasm writes the class's other entries, such as InprocServer32, itself.
        Registry.ClassesRoot.CreateSubKey(classKey & "\InprocServer32").Close()
        Try
            CallAsRegasm(GetType(ComRegisterFunctionAttribute))
            Using control As RegistryKey = Registry.ClassesRoot.OpenSubKey(classKey & "\Control")
                Assert.NotNull(control)
            End Using
            Assert.Equal("131457", DefaultValue(classKey & "\MiscStatus"))
            Assert.Equal("{" & GetType(InteropToolStripControl).Assembly.GetCustomAttribute(Of GuidAttribute)().Value & "}", DefaultValue(classKey & "\TypeLib"))
            Assert.Equal("1.0", DefaultValue(classKey & "\Version"))

            CallAsRegasm(GetType(ComUnregisterFunctionAttribute))
            Using key As RegistryKey = Registry.ClassesRoot.OpenSubKey(classKey)
                ' Names are lowercased so the check does not depend on how the registry cases
                ' them; only the pre-made InprocServer32 may survive unregistering.
                Assert.Equal({"inprocserver32"}, key.GetSubKeyNames().Select(Function(n) n.ToLowerInvariant()))
            End Using
        Finally
            ' Passing False keeps the cleanup from throwing when the key is already gone, so it
            ' never hides a failed assertion.
            Registry.ClassesRoot.DeleteSubKeyTree(classKey, False)
        End Try
    End Sub

End Class
