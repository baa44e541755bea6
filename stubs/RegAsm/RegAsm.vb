' A stand-in for regasm, which this machine lacks (there is no COM here). Given an assembly, it
' calls, for each of its types, the method marked ComRegisterFunction (with /u, the one marked
' ComUnregisterFunction), passing the type, as regasm does at the end of its work; nothing more.
' Usage: RegAsm.exe [/u] [/codebase] Assembly.dll
Imports System.IO
Imports System.Reflection
Imports System.Runtime.InteropServices

Module RegAsm

    Sub Main(ByVal args() As String)
        Dim unregister As Boolean = args.Contains("/u")
        Dim marker As Type = If(unregister, GetType(ComUnregisterFunctionAttribute), GetType(ComRegisterFunctionAttribute))
        Dim target As Assembly = Assembly.LoadFrom(Path.GetFullPath(args.Last()))

        For Each t As Type In target.GetTypes()
            For Each m As MethodInfo In t.GetMethods(BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Static Or BindingFlags.DeclaredOnly)
                If m.IsDefined(marker, False) Then m.Invoke(Nothing, New Object() {t})
            Next
        Next
        Console.WriteLine(If(unregister, "Types un-registered successfully", "Types registered successfully"))
    End Sub

End Module
