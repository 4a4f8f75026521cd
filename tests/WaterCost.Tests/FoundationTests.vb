Imports WaterCost.UpdateFoundation

Public Class FoundationTests
    <Fact>
    Public Sub GetTableReportsAFailedRead()
        ' No Access connection has been handed to Foundation (and Mono has no OleDb), so the read
        ' fails: GetTable must throw that cause instead of returning Nothing.
        Dim insertFormat As String = Nothing
        Assert.ThrowsAny(Of Exception)(Function() Foundation.GetTable("FoundationRationSort", insertFormat))
    End Sub
End Class
