' Lets the user pick a sale date range and a target folder, then passes both to
' ExportSaleToTELRETRO, which writes the sales as text files. On load, both date pickers start at
' the POS current date, or at the clock time if that date is unset. The mapping-setting button is
' shown only to staff whose role ID is 2 or lower. ClickCancel tells the caller whether the form
' was closed with the Cancel button.
Imports POSTypeClass
Imports pRoMiSeUtil
Imports POSAuthorizeAndMessageModule
Imports FrontUtil
Imports System.IO
Imports POSCalculateDataForExport
Friend Class frmExportSaleToTELRETRO
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Supplied by the caller and handed on to both the export routine and the mapping-setting
    ''' dialog.
    ''' </summary>
    Private clsVariable As ClassGlobalVariable
    Private Const FORM_WIDTH As Integer = 600
    Private Const FORM_HEIGHT As Integer = 412
    Public ReadOnly Property ClickCancel() As Boolean
        Get
            Return _clickCancel
        End Get
    End Property
    ''' <summary>
    ''' Set to True only by the Cancel button, so closing the form any other way leaves it False.
    ''' </summary>
    Private _clickCancel As Boolean

    Public Sub New(ByVal clsGlobalVariable As ClassGlobalVariable)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        SetControlPropertyInForm()
        clsVariable = clsGlobalVariable
        ' Runs after InitializeComponent, so this size overrides the designer size.
        Me.Size = New Size(FORM_WIDTH, FORM_HEIGHT)
    End Sub

    Private Sub frmExportSaleToTELRETRO_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' For example, staff with role 1 or 2 see the config button, and role 3 does not.
        If clsUtilData.POSStaffData.iStaffRoleID <= 2 Then
            xcmdSetConfig.Visible = True
        Else
            xcmdSetConfig.Visible = False
        End If
        If clsUtilData.POSCurrentDate <> Nothing Then
            dtpExportStartSaleDate.Value = clsUtilData.POSCurrentDate
            dtpExportEndSaleDate.Value = clsUtilData.POSCurrentDate
        Else
            dtpExportStartSaleDate.Value = Now
            dtpExportEndSaleDate.Value = Now
        End If
    End Sub

    Private Sub SetControlPropertyInForm()
        SetTextInControl()
    End Sub

    Private Sub SetTextInControl()
        lblHeader.Text = "Export ข้อมูลขายเป็น Text File - TELRETRO"
        lblStartDate.Text = "วันที่เริ่มต้น"
        lblEndDate.Text = "วันที่สิ้นสุด"
        xcmdExportData.Text = "OK"
        xcmdCancel.Text = "Cancel"
        Me.Text = "Export ข้อมูลขายเป็น Text File - TELRETRO"
    End Sub

    Private Sub xcmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdCancel.Click
        _clickCancel = True
        Me.Close()
    End Sub

    Private Sub xcmdExportData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdExportData.Click
        Dim sPathSaveFile As String = Application.StartupPath & Path.DirectorySeparatorChar & "ExportDataToTELRETRO" & Path.DirectorySeparatorChar
        If Not Directory.Exists(sPathSaveFile) Then
            Directory.CreateDirectory(sPathSaveFile)
        End If
        fbdExportSale.SelectedPath = sPathSaveFile
        If fbdExportSale.ShowDialog = DialogResult.Cancel Then Exit Sub

        sPathSaveFile = fbdExportSale.SelectedPath
        ' Mid starting at Len returns the last character, so "C:\Out" becomes "C:\Out\" and file
        ' names can be joined straight onto it.
        If Mid(sPathSaveFile, Len(sPathSaveFile)) <> Path.DirectorySeparatorChar Then
            sPathSaveFile &= Path.DirectorySeparatorChar
        End If
        Dim sStartDate As String = FormatDateForMySQL(dtpExportStartSaleDate.Value)
        Dim sEndDate As String = FormatDateForMySQL(dtpExportEndSaleDate.Value)
        Dim strResultMsg As String = ""
        ' The success log and message appear only when the export returns True, and the log names
        ' only the start date, even for a range.
        If ExportSaleToTELRETRO.ExportSaleDataToTELRETRO(clsVariable, sStartDate, sEndDate, clsUtilData.POSShopID, sPathSaveFile, strResultMsg) Then
            strResultMsg = "Export Sale Data For " & Format(dtpExportStartSaleDate.Value, clsUtilData.StringFormat_Date) & " Success"
            ExportSaleToTELRETRO.WriteTextToExportTELRETROLogFile(strResultMsg)
            POSFrontAuthorizeAndMessage.MessageDialog("ทำการ export ข้อมูลเป็น text file เรียบร้อย", "Export Data Success", MessageBoxIcon.Information)

        End If
    End Sub

    Private Sub xcmdSetConfig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdSetConfig.Click
        Dim frmSetMapping As New frmTELRETROMappingShopSetting(clsVariable)
        frmSetMapping.ShowDialog()
        ' ShowDialog does not dispose a form it shows, so the dialog is disposed here once it
        ' closes.
        frmSetMapping.Dispose()
        Return
    End Sub
End Class
