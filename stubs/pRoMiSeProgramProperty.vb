' Stands for pRoMiSeProgramProperty.dll, the vendor's program-property lookup (not to be had).
Namespace pRoMiSeProgramProperty
    Public Module ProgramPropertyFunction
        Private Function FindProperty(ByVal propertyList As DataTable, ByVal propertyID As Integer) As DataRow
            If propertyList Is Nothing Then Return Nothing
            For Each row As DataRow In propertyList.Rows
                If CInt(row("PropertyID")) = propertyID Then Return row
            Next
            Return Nothing
        End Function

        Public Function GetProgramPropertyValue(ByVal propertyList As DataTable, ByVal propertyID As Integer, ByVal defaultValue As Integer) As Integer
            Dim row As DataRow = FindProperty(propertyList, propertyID)
            If row Is Nothing OrElse IsDBNull(row("PropertyValue")) Then Return defaultValue
            Return CInt(row("PropertyValue"))
        End Function

        Public Function GetProgramPropertyTextValue(ByVal propertyList As DataTable, ByVal propertyID As Integer, ByVal defaultValue As String) As String
            Dim row As DataRow = FindProperty(propertyList, propertyID)
            If row Is Nothing OrElse IsDBNull(row("PropertyTextValue")) Then Return defaultValue
            Return CStr(row("PropertyTextValue"))
        End Function
    End Module
End Namespace
