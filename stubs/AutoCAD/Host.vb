' Stand-in for the AutoCAD host (not AutoCAD): loads the add-in DLLs named on the command line,
' as NETLOAD does, calls Initialize on their IExtensionApplication classes, then reads command
' names at its Command: prompt and runs the method whose CommandMethod carries that name, until
' the end of input.
Imports System.Reflection
Imports Autodesk.AutoCAD.Runtime

Public Module Host

    Public Sub Main(ByVal args As String())
        Dim commands As New Dictionary(Of String, MethodInfo)(StringComparer.OrdinalIgnoreCase)
        Dim addins As New List(Of IExtensionApplication)
        For Each path As String In args
            For Each type As Type In Assembly.LoadFrom(IO.Path.GetFullPath(path)).GetTypes()
                If GetType(IExtensionApplication).IsAssignableFrom(type) AndAlso Not type.IsAbstract Then
                    Dim addin As IExtensionApplication = Activator.CreateInstance(type)
                    addin.Initialize()
                    addins.Add(addin)
                End If
                For Each method As MethodInfo In type.GetMethods()
                    For Each command As CommandMethodAttribute In method.GetCustomAttributes(GetType(CommandMethodAttribute), False)
                        commands(command.GlobalName) = method
                    Next
                Next
            Next
        Next
        Do
            Console.Write("Command: ")
            Dim name As String = Console.ReadLine()
            If name Is Nothing Then Exit Do
            name = name.Trim()
            Dim method As MethodInfo = Nothing
            If name = "" Then
                Continue Do
            ElseIf commands.TryGetValue(name, method) Then
                method.Invoke(If(method.IsStatic, Nothing, Activator.CreateInstance(method.DeclaringType)), Nothing)
            Else
                Console.WriteLine("Unknown command """ & name.ToUpperInvariant() & """.")
            End If
        Loop
        Console.WriteLine()
        For Each addin As IExtensionApplication In addins
            addin.Terminate()
        Next
    End Sub

End Module
