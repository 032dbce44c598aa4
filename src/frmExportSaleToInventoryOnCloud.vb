' Shows a small dialog where the user picks a sale date range and starts an export of sale stock
' data for the current shop. The constructor sets localised captions and keeps the shared global
' variables. When OK is clicked, their database utility and connection go to
' POSExportSaleStockMaterial.ExportSaleStockProductOrMaterialToCSV, and the outcome is reported in
' a message dialog. Cancel sets a flag, readable through ClickCancel, and then closes the form.
Imports POSAuthorizeAndMessageModule.POSFrontAuthorizeAndMessage
Imports FrontUtil.POSLanguageFunction
Imports POSAuthorizeAndMessageModule.POSFrontAuthorizeAndMessage.POSMsgClass
Imports pRoMiSe.UtilData.ConvData
Imports pRoMiSeUtil.UtilData
Imports FrontUtil.POSProgramsetting
Imports FrontUtil.UtilData
Imports System.IO
Imports POSExportDataToTRCloud
Imports POSExportDataToBuzzeBee

Friend Class frmExportSaleToInventoryOnCloud

    Private clsVariable As ClassGlobalVariable

    Private Const FORM_WIDTH As Integer = 670
    Private Const FORM_HEIGHT As Integer = 412

    ''' <summary>
    ''' Stays False unless Cancel was pressed, so closing the form any other way reads as not
    ''' cancelled.
    ''' </summary>
    Private _clickCancel As Boolean
    ReadOnly Property ClickCancel() As Boolean
        Get
            Return (_clickCancel)
        End Get
    End Property

    ''' <summary>
    ''' Captions are set right after InitializeComponent because they need the designer's controls
    ''' to exist. The fixed size is applied last, replacing the designer's size.
    ''' </summary>
    Public Sub New(ByVal clsGlobalVariable As ClassGlobalVariable)
        MyBase.New()
        '
        'This call is required by the Windows Form Designer.
        '
        InitializeComponent()
        SetControlPropertyInForm()
        clsVariable = clsGlobalVariable

        Me.Size = New System.Drawing.Size(FORM_WIDTH, FORM_HEIGHT)
    End Sub

    ''' <summary>
    ''' Both pickers start on the POS business date when one is set, otherwise on the machine clock,
    ''' so a single-day export needs no change.
    ''' </summary>
    Private Sub frmExportSaleToInventoryOnCloud_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If FrontUtil.clsUtilData.POSCurrentDate = Nothing Then
            dtpExportStartSaleDate.Value = Now
            dtpExportEndSaleDate.Value = Now
        Else
            dtpExportStartSaleDate.Value = FrontUtil.clsUtilData.POSCurrentDate
            dtpExportEndSaleDate.Value = FrontUtil.clsUtilData.POSCurrentDate
        End If
    End Sub
    Private Sub SetControlPropertyInForm()
        SetTextInControl()
    End Sub
    ''' <summary>
    ''' Each caption is looked up by group 74 and an item number, with the given text passed as the
    ''' default.
    ''' </summary>
    Private Sub SetTextInControl()
        lblHeader.Text = GetLanguageText(74, 1, "Export ข้อมูลขายเป็น Text File - Inventory On Cloud")
        lblStartDate.Text = GetLanguageText(74, 2, "วันที่เริ่มต้น")
        lblEndDate.Text = GetLanguageText(74, 3, "วันที่สิ้นสุด")
        xcmdExportData.Text = GetLanguageText(74, 4, "OK")
        xcmdCancel.Text = GetLanguageText(74, 5, "Cancel")

        Me.Text = GetLanguageText(74, 1, "Export ข้อมูลขายเป็น Text File - Inventory On Cloud")
    End Sub
    Private Sub xcmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdCancel.Click
        _clickCancel = True
        Me.Close()
    End Sub
    Private Sub xcmdExportData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdExportData.Click

        Dim StartDate As Date
        Dim EndDate As Date

        ' Dates picked in reverse are swapped rather than rejected. For example, start on the 10th
        ' and end on the 5th exports the 5th through the 10th.
        If dtpExportStartSaleDate.Value > dtpExportEndSaleDate.Value Then
            StartDate = dtpExportEndSaleDate.Value
            EndDate = dtpExportStartSaleDate.Value
        Else
            StartDate = dtpExportStartSaleDate.Value
            EndDate = dtpExportEndSaleDate.Value
        End If

        Dim msg As String = ""
        ' A failure with an empty message returns without any dialog. On failure, the form stays
        ' open so the user can change the range and retry.
        If Not POSExportSaleStockMaterial.ExportSaleStockProductOrMaterialToCSV(clsVariable.POSDBUtil, clsVariable.POSConn, StartDate, EndDate, FrontUtil.clsUtilData.POSShopID, msg) Then
            If msg <> "" Then POSAuthorizeAndMessageModule.POSFrontAuthorizeAndMessage.MessageDialog(msg, "Export Data Failed", MessageBoxIcon.Warning)
            Return
        End If

        ' The form is not closed after success, so another range can be exported straight away.
        POSAuthorizeAndMessageModule.POSFrontAuthorizeAndMessage.MessageDialog(FrontUtil.POSLanguageFunction.GetLanguageText(74, 6, "ทำการ export ข้อมูลเรียบร้อย"), FrontUtil.POSLanguageFunction.GetLanguageText(74, 7, "Export Data Success"), MessageBoxIcon.Information)

    End Sub

End Class
