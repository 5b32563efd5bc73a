' Runs this assembly's tests on the main thread, where the program's windows live, and prints
' each test's result and then "N passed, N failed".
Module Runner
    <STAThread>
    Function Main() As Integer
        Dim runner As New NUnit.Framework.Api.NUnitTestAssemblyRunner(New NUnit.Framework.Api.DefaultTestAssemblyBuilder())
        runner.Load(Reflection.Assembly.GetExecutingAssembly(), New Dictionary(Of String, Object) From {{"RunOnMainThread", True}})
        Dim result As NUnit.Framework.Interfaces.ITestResult = runner.Run(NUnit.Framework.Internal.TestListener.NULL, NUnit.Framework.Internal.TestFilter.Empty)
        Report(result)
        Console.WriteLine("{0} passed, {1} failed", result.PassCount, result.FailCount)
        Return If(result.FailCount = 0, 0, 1)
    End Function

    Private Sub Report(ByVal result As NUnit.Framework.Interfaces.ITestResult)
        For Each child As NUnit.Framework.Interfaces.ITestResult In result.Children
            Report(child)
        Next
        If Not result.HasChildren Then Console.WriteLine("{0}: {1} {2}", result.ResultState.Status, result.Name, result.Message)
    End Sub
End Module
