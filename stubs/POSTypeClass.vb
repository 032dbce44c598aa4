' Stands for POSTypeClass.dll, the vendor's shared POS types (not to be had).
Namespace POSTypeClass
    Public Enum TransactionStatus
        Pay = 2
    End Enum

    Public Enum OrderStatus
        Normal = 1
        Bill = 2
        VoidSingleItem = 5
    End Enum

    ''' <summary>The logged-in staff that the host keeps in clsUtilData.POSStaffData.</summary>
    Public Class StaffData
        Public iStaffID As Integer
        Public szStaffCode As String
        Public iStaffRoleID As Integer
    End Class
End Namespace
