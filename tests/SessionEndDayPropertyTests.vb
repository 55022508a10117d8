Imports POSSessionModule

' J21: the end-day option text of a program property, parsed into its options.
<TestFixture>
Public Class SessionEndDayPropertyTests

    <TestCase("", SessionEndDayProperty_Data.StockCountBeforeEndDayType.None)>
    <TestCase("1", SessionEndDayProperty_Data.StockCountBeforeEndDayType.CheckStockCount)>
    <TestCase("2,0", SessionEndDayProperty_Data.StockCountBeforeEndDayType.AutoCreateStockCount)>
    <TestCase("1|2", SessionEndDayProperty_Data.StockCountBeforeEndDayType.CheckStockCount)>
    <TestCase("2;1|1", SessionEndDayProperty_Data.StockCountBeforeEndDayType.AutoCreateStockCount)>
    <TestCase("1,2;0", SessionEndDayProperty_Data.StockCountBeforeEndDayType.None)>
    <TestCase("3", SessionEndDayProperty_Data.StockCountBeforeEndDayType.None)>
    <TestCase("x|1", SessionEndDayProperty_Data.StockCountBeforeEndDayType.None)>
    Public Sub FirstOptionSetsTheStockCheckBeforeEndDay(ByVal text As String, ByVal expected As SessionEndDayProperty_Data.StockCountBeforeEndDayType)
        Assert.AreEqual(expected, SessionEndDayProperty_Data.SetSessionEndDayProperty(text).CheckStockCountBeforeEndDayType)
    End Sub

End Class
