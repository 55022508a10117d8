' Stand-in for the host's pRoMiSeProgramProperty assembly: reads program properties (configuration) the host loaded.
'
' The property list (clsUtilData.POSProgramPropertyList) is a DataTable with one row per property:
'   ProgramTypeID      Integer  the property ID (e.g. 3, 74, 143)
'   PropertyValue      Integer  its number value
'   PropertyTextValue  String   its text value (option lists split by "," or "|" by the caller)

Namespace pRoMiSeProgramProperty

    Public Class ProgramPropertyFunction

        ' The row of that property ID, or Nothing.
        Private Shared Function FindProperty(ByVal propertyList As DataTable, ByVal propertyID As Integer) As DataRow
            If propertyList Is Nothing OrElse Not propertyList.Columns.Contains("ProgramTypeID") Then Return Nothing
            For Each dr As DataRow In propertyList.Rows
                If Not IsDBNull(dr("ProgramTypeID")) AndAlso CInt(dr("ProgramTypeID")) = propertyID Then Return dr
            Next
            Return Nothing
        End Function

        ''' <summary>PropertyValue of that property, or defaultValue when absent or null.</summary>
        Public Shared Function GetProgramPropertyValue(ByVal propertyList As DataTable, ByVal propertyID As Integer, ByVal defaultValue As Integer) As Integer
            Dim dr As DataRow = FindProperty(propertyList, propertyID)
            If dr Is Nothing OrElse IsDBNull(dr("PropertyValue")) Then Return defaultValue
            Return CInt(dr("PropertyValue"))
        End Function

        ''' <summary>PropertyTextValue of that property, or defaultValue when absent or null.</summary>
        Public Shared Function GetProgramPropertyTextValue(ByVal propertyList As DataTable, ByVal propertyID As Integer, ByVal defaultValue As String) As String
            Dim dr As DataRow = FindProperty(propertyList, propertyID)
            If dr Is Nothing OrElse IsDBNull(dr("PropertyTextValue")) Then Return defaultValue
            Return CStr(dr("PropertyTextValue"))
        End Function

        ''' <summary>The integer at values(index) (0-based), or defaultValue when out of range or not a whole number.</summary>
        Public Shared Function GetPropertyValueFromArray(ByVal values() As String, ByVal index As Integer, ByVal defaultValue As Integer) As Integer
            If values Is Nothing OrElse index < 0 OrElse index >= values.Length Then Return defaultValue
            Return GetValueFromPropertyText(values(index), defaultValue)
        End Function

        ''' <summary>The text at values(index) (0-based), or defaultValue when out of range.</summary>
        Public Shared Function GetPropertyTextValueFromArray(ByVal values() As String, ByVal index As Integer, ByVal defaultValue As String) As String
            If values Is Nothing OrElse index < 0 OrElse index >= values.Length OrElse values(index) Is Nothing Then Return defaultValue
            Return values(index)
        End Function

        ''' <summary>The whole number in text, or defaultValue when it is not one.</summary>
        Public Shared Function GetValueFromPropertyText(ByVal text As String, ByVal defaultValue As Integer) As Integer
            Dim n As Integer
            If text IsNot Nothing AndAlso Integer.TryParse(text.Trim(), Globalization.NumberStyles.Integer, Globalization.CultureInfo.InvariantCulture, n) Then Return n
            Return defaultValue
        End Function

    End Class

    Public Class ManageAccountFeatureProperty
        ''' <summary>Program-property IDs of the bank-account feature. 1001 is not used by any other property the library reads.</summary>
        Public Enum ManageAccountFeatureProperty
            ManageCashInOutForBankAccount = 1001
        End Enum
    End Class

End Namespace
