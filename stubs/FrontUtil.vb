' Stands for FrontUtil.dll, the POS front program's session state and helpers (not to be had).
' The host program fills clsUtilData before it calls into the export library.
Imports System.IO

Namespace FrontUtil
    Public Module clsUtilData
        Public POSShopID As Integer
        Public POSComputerID As Integer
        Public POSCurrentDate As Date
        Public POSIPAddress As String
        Public POSDBName As String
        Public StringFormat_Date As String = "dd/MM/yyyy"
        Public StringFormat_DateTime As String = "dd/MM/yyyy HH:mm:ss"
        Public StringFormat_Price As String = "#,##0.00"
        Public StringFormat_Percent As String = "#,##0.00"
        ''' <summary>The ProductLevel row of the shop.</summary>
        Public POSShopProperty As DataRow
        ''' <summary>The ComputerName row of this computer.</summary>
        Public POSComputerProperty As DataRow
        ''' <summary>Program properties: PropertyID, PropertyValue, PropertyTextValue.</summary>
        Public POSProgramPropertyList As DataTable
        Public POSStaffData As New POSTypeClass.StaffData
        ''' <summary>The shop's pay types: PayTypeID.</summary>
        Public dtPOSPayType As DataTable

        ''' <summary>Appends a line to Log\FrontLog_ddMMyyyy.txt under the startup folder.</summary>
        Public Function WriteDataToLogFile(ByVal text As String, ByVal separator As String) As Boolean
            Dim folder As String = Path.Combine(Application.StartupPath, "Log")
            Directory.CreateDirectory(folder)
            File.AppendAllText(Path.Combine(folder, "FrontLog_" & Now.ToString("ddMMyyyy", Globalization.CultureInfo.InvariantCulture) & ".txt"), _
                               Now.ToString("dd-MM-yyyy HH:mm:ss") & separator & text & Environment.NewLine)
            Return True
        End Function
    End Module

    Public Module POSLanguageFunction
        ''' <summary>Only the default language is held here, so the default text is the text.</summary>
        Public Function GetLanguageText(ByVal textGroupID As Integer, ByVal textID As Integer, ByVal defaultText As String) As String
            Return defaultText
        End Function
    End Module

    Public Module ExportDataUtilModule
        Public Enum IsFromEDC
            No = 0
            Yes = 1
        End Enum
    End Module
End Namespace
