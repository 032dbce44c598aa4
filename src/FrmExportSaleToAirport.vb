' A dialog that exports one day's sales to a text file for one of two airport formats. The program
' property read on OK picks the format and the folder: the save-to-folder variants write straight
' into a configured folder, and the others ask for a folder first. The matching export class is
' then called, and its result decides which message is shown. Every outcome is logged to a daily
' file, and ClickCancel tells the caller whether the user pressed Cancel.
Imports System.IO
Imports System.Globalization

Partial Friend Class frmExportSaleToAirport
    Private clsVariable As ClassGlobalVariable

    ''' <summary>
    ''' Set only by the Cancel button, so closing the form any other way leaves it False.
    ''' </summary>
    Private _clickCancel As Boolean

    Private Const FORM_WIDTH As Integer = 531
    Private Const FORM_HEIGHT As Integer = 331

    Public ReadOnly Property ClickCancel() As Boolean
        Get
            Return _clickCancel
        End Get
    End Property

    Public Sub New(ByVal clsGlobalVariable As ClassGlobalVariable)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        SetControlPropertyInForm()

        'Add any initialization after the InitializeComponent() call
        clsVariable = clsGlobalVariable

        ' Set after InitializeComponent so that this fixed size replaces the designer's size.
        Me.Size = New System.Drawing.Size(FORM_WIDTH, FORM_HEIGHT)
    End Sub

    Private Sub frmExportSaleToAirport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Date.MinValue marks a POS date that was never set, so the machine clock is used in its
        ' place.
        If FrontUtil.clsUtilData.POSCurrentDate <> Date.MinValue Then
            dtpExportSaleDate.Value = FrontUtil.clsUtilData.POSCurrentDate
        Else
            dtpExportSaleDate.Value = Now
        End If
    End Sub

    Private Sub SetControlPropertyInForm()
        SetTextInControl()
    End Sub

    Private Sub SetTextInControl()
        lblHeader.Text = "Export ข้อมูลขายเป็น Text File"
        xcmdExportData.Text = "OK"
        xcmdCancel.Text = "Cancel"

        Me.Text = "Export ข้อมูลขายเป็น Text File"
    End Sub

    Private Sub xcmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdCancel.Click
        _clickCancel = True
        Me.Close()
    End Sub

    Private Sub xcmdExportData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles xcmdExportData.Click
        Dim fileName As String
        Dim exportType As Integer
        Dim exportFolder As String

        ' The same property ID supplies both values: its numeric value chooses the export type and
        ' its text value holds the target folder.
        exportType = pRoMiSeProgramProperty.ProgramPropertyFunction.GetProgramPropertyValue(FrontUtil.clsUtilData.POSProgramPropertyList, PROGRAM_PROPERTY_ID_FOR_EXPORT_TYPE, 0)
        exportFolder = _
            pRoMiSeProgramProperty.ProgramPropertyFunction.GetProgramPropertyTextValue(FrontUtil.clsUtilData.POSProgramPropertyList, PROGRAM_PROPERTY_ID_FOR_EXPORT_TYPE, "")

        Select Case exportType
            ' A save-to-folder type keeps its type only if the folder exists or can be created.
            ' Otherwise it drops to its plain type, so the user is asked for a folder instead.
            Case EXPORTTEXTFILE_AIRPORT_GARDEVEX_SAVETOFOLDER, EXPORTTEXTFILE_AIRPORT_DONMEAUNG_SAVETOFOLDER
                If exportFolder <> "" Then
                    If Not Directory.Exists(exportFolder) Then
                        Try
                            System.IO.Directory.CreateDirectory(exportFolder)
                        Catch ex As Exception
                        End Try
                    End If
                    If Not Directory.Exists(exportFolder) Then
                        exportFolder = ""
                    End If
                End If
                If exportFolder = "" Then
                    Select Case exportType
                        Case EXPORTTEXTFILE_AIRPORT_GARDEVEX_SAVETOFOLDER
                            exportType = EXPORTTEXTFILE_AIRPORT_GARDEVEX
                        Case EXPORTTEXTFILE_AIRPORT_DONMEAUNG_SAVETOFOLDER
                            exportType = EXPORTTEXTFILE_AIRPORT_DONMEAUNG
                    End Select
                End If
            ' Plain types need no change here, while any type not listed ends the click without a
            ' message.
            Case EXPORTTEXTFILE_AIRPORT_GARDEVEX, EXPORTTEXTFILE_AIRPORT_DONMEAUNG
            Case Else
                Exit Sub
        End Select

        ' Only plain types reach the folder dialog, and the configured folder, which may be empty,
        ' is offered as its starting path.
        Select Case exportType
            Case EXPORTTEXTFILE_AIRPORT_GARDEVEX, EXPORTTEXTFILE_AIRPORT_DONMEAUNG
                fbdExportSale.SelectedPath = exportFolder
                If fbdExportSale.ShowDialog = Windows.Forms.DialogResult.Cancel Then
                    Exit Sub
                Else
                    exportFolder = fbdExportSale.SelectedPath
                End If
        End Select

        ' Makes sure the folder ends with a separator so the file name can be appended directly,
        ' for example "D:\Exp" becomes "D:\Exp\".
        If Not (Mid(exportFolder, Len(exportFolder)) = System.IO.Path.DirectorySeparatorChar) Then
            exportFolder = exportFolder & System.IO.Path.DirectorySeparatorChar
        End If

        ' Start and end are the same formatted date, so the export covers exactly the single day
        ' picked in the date box.
        Dim intOtherType As Integer = 1
        Dim strStartDatePOSFormat As String = pRoMiSeUtil.pRoMiSeUtil.FormatDateForMySQL(dtpExportSaleDate.Value)
        Dim strEndDatePOSFormat As String = pRoMiSeUtil.pRoMiSeUtil.FormatDateForMySQL(dtpExportSaleDate.Value)
        Dim intErrNumber As Integer
        Dim strErrDescription As String = ""
        ' Each save-to-folder type is matched together with its plain type, because either one can
        ' reach this point.
        Select Case exportType
            Case EXPORTTEXTFILE_AIRPORT_GARDEVEX, EXPORTTEXTFILE_AIRPORT_GARDEVEX_SAVETOFOLDER
                Dim clsExportGardeVex As New ExportSaleForGardeVex
                fileName = clsExportGardeVex.ExportSaleData(clsVariable.POSDBUtil, clsVariable.POSConn, intErrNumber, _
                                                              strErrDescription, 1, _
                                                              strStartDatePOSFormat, strEndDatePOSFormat, FrontUtil.clsUtilData.POSShopID, _
                                                              intOtherType)
            Case EXPORTTEXTFILE_AIRPORT_DONMEAUNG, EXPORTTEXTFILE_AIRPORT_DONMEAUNG_SAVETOFOLDER
                Dim clsExportDonmeaung As New ExportSaleForDonmeaung
                fileName = clsExportDonmeaung.ExportSaleData(clsVariable.POSDBUtil, clsVariable.POSConn, intErrNumber, _
                                                              strErrDescription, 1, _
                                                              strStartDatePOSFormat, strEndDatePOSFormat, FrontUtil.clsUtilData.POSShopID, _
                                                              intOtherType)
            Case Else
                Exit Sub
        End Select

        ' A zero in intErrNumber after the export call counts as success. In that case,
        ' strErrDescription is used as the output file name and the text returned by the export is
        ' appended to that file.
        If intErrNumber = 0 Then
            exportFolder = exportFolder & strErrDescription

            Try
                ' Append mode creates the file if it is missing and adds to it if it already
                ' exists.
                Dim objFile As New FileStream(exportFolder, FileMode.Append, FileAccess.Write, FileShare.Write)
                Dim objWriter As New StreamWriter(objFile)
                objWriter.WriteLine(fileName)
                objWriter.Close()
                objFile.Close()
            Catch ex As Exception
                ' The exception text replaces fileName so the full details go to the log, while
                ' the user sees a short message.
                fileName = "Export Data Failed : " & ex.ToString()
                WriteTextToExportAirportLogFile(fileName)
                POSAuthorizeAndMessageModule.POSFrontAuthorizeAndMessage.MessageDialog("ไม่สามารถ export ข้อมูล : " & strErrDescription, "Export Data Failed", MessageBoxIcon.Information)
                Exit Sub
            End Try
        Else
            fileName = "Export Data Failed : " & strErrDescription
            WriteTextToExportAirportLogFile(fileName)
            POSAuthorizeAndMessageModule.POSFrontAuthorizeAndMessage.MessageDialog(strErrDescription, "Export Data Failed", MessageBoxIcon.Information)
            Exit Sub
        End If

        ' This success entry is written only after the export file was written without an
        ' exception.
        fileName = "Export Sale Data For " & Format(dtpExportSaleDate.Value, FrontUtil.clsUtilData.StringFormat_Date) & " Success"
        WriteTextToExportAirportLogFile(fileName)

        POSAuthorizeAndMessageModule.POSFrontAuthorizeAndMessage.MessageDialog("ทำการ export ข้อมูลเป็น text file เรียบร้อย", "Export Data Success", MessageBoxIcon.Information)

    End Sub

    ''' <summary>
    ''' Appends one timestamped line to a log file named after today's date, returning False if the
    ''' write throws. Lines logged on the same day go to the same file, for example
    ''' ExportAirport_05032024.txt.
    ''' </summary>
    Private Function WriteTextToExportAirportLogFile(ByVal strData As String) As Boolean
        Dim invariantCulture As CultureInfo = CultureInfo.InvariantCulture
        ' Log folder under the application start-up directory, created on first use.
        Dim fileName As String = Application.StartupPath & System.IO.Path.DirectorySeparatorChar & "Log" & System.IO.Path.DirectorySeparatorChar & "LogForExportToAirport"

        If Not Directory.Exists(fileName) Then
            System.IO.Directory.CreateDirectory(fileName)
        End If

        ' Invariant culture keeps the digits and calendar of the file name the same whatever the
        ' machine's regional settings are.
        fileName = fileName & System.IO.Path.DirectorySeparatorChar & "ExportAirport_" & Now.ToString("ddMMyyyy", invariantCulture) & ".txt"

        Try
            Dim objFile As New FileStream(fileName, FileMode.Append, FileAccess.Write, FileShare.Write)
            Dim objWriter As New StreamWriter(objFile)
            Dim strWriteData As String = " At " & Format(Now, "dd-MM-yyyy HH:mm:ss") & vbTab & strData
            objWriter.WriteLine(strWriteData)
            objWriter.Close()
            objFile.Close()
        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function

End Class
