''' <summary>
''' Holds per-session sales totals, overall by sale mode and per product group, where product group
''' totals are merged into a list keyed by group ID.
''' </summary>
Friend Class SessionSummary
    Public SaleMode As Integer
    Public SummaryAmount As Decimal
    Public SummaryPrice As Decimal
    Public SummaryDiscount As Decimal
End Class
Friend Class SessionProductGroupSummary
    Public ProductGroupID As Integer
    Public ProductGroupName As String
    Public SummaryAmount As Decimal
    Public SummaryPrice As Decimal
    Public Shared Function NewProductGroupSummary(ByVal groupID As Integer, ByVal groupName As String, _
                                                    ByVal summAmount As Decimal, ByVal summPrice As Decimal) As SessionProductGroupSummary
        Dim tmpGroupSummary As New SessionProductGroupSummary
        With tmpGroupSummary
            .ProductGroupID = groupID
            .ProductGroupName = groupName
            .SummaryAmount = summAmount
            .SummaryPrice = summPrice
        End With
        Return tmpGroupSummary
    End Function
    ''' <summary>
    ''' Does a linear search by ID and adds the amounts to the first matching entry, then returns at
    ''' once; the name passed in is used only when a new entry is created. An empty list or an
    ''' unknown ID appends a new entry, so each ID appears at most once if this is the only way
    ''' entries are added.
    ''' </summary>
    Public Shared Sub UpdateProductGroupSummaryInList(ByRef groupSummaryList As List(Of SessionProductGroupSummary), _
                                                      ByVal groupID As Integer, ByVal groupName As String, _
                                                        ByVal summAmount As Decimal, ByVal summPrice As Decimal)
        Dim foundGrop As Boolean = False
        For Each tmpGroup As SessionProductGroupSummary In groupSummaryList
            With tmpGroup
                If .ProductGroupID = groupID Then
                    .SummaryAmount += summAmount
                    .SummaryPrice += summPrice
                    foundGrop = True
                    Exit Sub
                End If
            End With
        Next
        ' Control only reaches this point when no entry matched.
        If foundGrop = False Then
            groupSummaryList.Add(NewProductGroupSummary(groupID, groupName, summAmount, summPrice))
        End If
    End Sub
End Class
