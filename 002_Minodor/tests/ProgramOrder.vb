Imports Xunit.Abstractions
Imports Xunit.Sdk

<Assembly: TestCollectionOrderer("Minodor.Tests.ProgramOrder", "Minodor.Tests")>
<Assembly: TestCaseOrderer("Minodor.Tests.ProgramOrder", "Minodor.Tests")>

' Test helper: the program logs in once per test process, so the start and login tests run
' before the others (which use the logged-in program); the rest run by name, and the tests of a
' class in the order they are written.
Public Class ProgramOrder
    Implements ITestCollectionOrderer, ITestCaseOrderer

    Public Function OrderTestCases(Of TTestCase As ITestCase)(testCases As IEnumerable(Of TTestCase)) As IEnumerable(Of TTestCase) Implements ITestCaseOrderer.OrderTestCases
        Return testCases.OrderBy(Function(t) t.TestMethod.Method.ToRuntimeMethod().MetadataToken)
    End Function

    Private Shared ReadOnly First As String() = {"StartTests", "LoginTests"}

    Public Function OrderTestCollections(collections As IEnumerable(Of ITestCollection)) As IEnumerable(Of ITestCollection) Implements ITestCollectionOrderer.OrderTestCollections
        Return collections.OrderBy(Function(c)
                                       Dim i = Array.FindIndex(First, Function(n) c.DisplayName.EndsWith("." & n))
                                       Return If(i < 0, First.Length, i)
                                   End Function).ThenBy(Function(c) c.DisplayName)
    End Function
End Class
