' Routes point-of-sale exports to several outside systems through one shared variable holder,
' built from the caller's database utility and connection and handed to every export form and
' routine. The airport and end-of-day exports choose a path from a program property that is read
' again on each call. The TRCloud and BuzzeBee exports either run at once on the caller's
' connection or start a foreground thread. That thread's helper object opens its own connection
' from the POS address and database name. The AOT methods pass the shared holder to the
' ExportSaleAOT routines and return their success flags and result text.
Imports FrontUtil.clsUtilData
Imports pRoMiSeUtil
Imports POSTypeClass
Imports POSDBSQLFront
Imports pRoMiSeProgramProperty.ProgramPropertyFunction

Public Class POSExportDataToOtherSystem
    ''' <summary>
    ''' Public setting that the constructor resets to None.
    ''' </summary>
    Public ExportForSystemType As ExportDataToOtherSystemType
    ''' <summary>
    ''' Built once per instance, so every export made through this object uses the same database
    ''' utility and connection.
    ''' </summary>
    Private clsVariable As ClassGlobalVariable
    Public Sub New(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, ByVal conn As MySql.Data.MySqlClient.MySqlConnection)
        Me.clsVariable = New ClassGlobalVariable(dbUtil, conn)

        ExportForSystemType = ExportDataToOtherSystemType.None
    End Sub
#Region "Airport System"
    ''' <summary>
    ''' The export type is read on every call, with 0 passed as the fallback. A value matching no
    ''' Case shows no form and raises no error. Each modal form is disposed as soon as ShowDialog
    ''' returns, because closing a dialog shown this way does not dispose it.
    ''' </summary>
    Public Sub Airport_ExportSaleDataToTextFile()
        Dim exportType As Integer = GetProgramPropertyValue(FrontUtil.clsUtilData.POSProgramPropertyList, PROGRAM_PROPERTY_ID_FOR_EXPORT_TYPE, 0)
        Select Case exportType
            Case EXPORTTEXTFILE_AIRPORT_GARDEVEX, EXPORTTEXTFILE_AIRPORT_GARDEVEX_SAVETOFOLDER, EXPORTTEXTFILE_AIRPORT_DONMEAUNG, EXPORTTEXTFILE_AIRPORT_DONMEAUNG_SAVETOFOLDER
                Dim frmExport As New frmExportSaleToAirport(Me.clsVariable)
                frmExport.ShowDialog()
                frmExport.Dispose()

            Case EXPORTTEXTFILE_TELRETRO
                Dim frmExport As New frmExportSaleToTELRETRO(Me.clsVariable)
                frmExport.ShowDialog()
                frmExport.Dispose()

            Case EXPORTTEXTFILE_INVENTORYONCLOUD_PRODUCT, EXPORTTEXTFILE_INVENTORYONCLOUD_MATERIAL
                Dim frmExport As New frmExportSaleToInventoryOnCloud(Me.clsVariable)
                frmExport.ShowDialog()
                frmExport.Dispose()

        End Select
    End Sub
    ''' <summary>
    ''' Only the two inventory-on-cloud types do work at end of day, and every other type is
    ''' ignored. saleDate is passed as both the start and end date, so exactly one day is exported,
    ''' and the result text is discarded.
    ''' </summary>
    Public Sub ExportSaleDataToTextFileWhenEndDay(ByVal shopID As Integer, ByVal saleDate As DateTime)
        Dim exportType As Integer = GetProgramPropertyValue(FrontUtil.clsUtilData.POSProgramPropertyList, PROGRAM_PROPERTY_ID_FOR_EXPORT_TYPE, 0)

        Select Case exportType
            Case EXPORTTEXTFILE_INVENTORYONCLOUD_PRODUCT, EXPORTTEXTFILE_INVENTORYONCLOUD_MATERIAL
                Dim resultText As String = ""
                POSExportSaleStockMaterial.ExportSaleStockProductOrMaterialToCSV(clsVariable.POSDBUtil, clsVariable.POSConn, saleDate, saleDate, shopID, resultText)

        End Select
    End Sub
#End Region
#Region "TRCloud System"
    ''' <summary>
    ''' Runs synchronously on the caller's connection and thread. The result text is discarded, so
    ''' the caller gets no outcome.
    ''' </summary>
    Public Sub TRCloud_ExportTransactionData_OneTransaction(ByVal transID As Integer, ByVal transComID As Integer)
        Dim clsExport As New POSExportDataToTRCloud.POSExportDataToTRCloud(Me.clsVariable.POSDBUtil, Me.clsVariable.POSConn, Application.StartupPath)
        Dim resultText As String = ""
        clsExport.ExportTransactionSaleData_OneTransaction(transID, transComID, resultText)
    End Sub
    ''' <summary>
    ''' Returns the routine's Boolean. Passing saleDate as both range bounds limits the resend to
    ''' that single day.
    ''' </summary>
    Public Function TRCloud_ExportTransactionData_NotSendData(ByVal shopID As Integer, ByVal saleDate As DateTime) As Boolean
        Dim clsExport As New POSExportDataToTRCloud.POSExportDataToTRCloud(Me.clsVariable.POSDBUtil, Me.clsVariable.POSConn, Application.StartupPath)
        Dim resultText As String = ""
        Return clsExport.ExportTransactionSaleData_NotSendDataToTRCloud(shopID, saleDate, saleDate, resultText)
    End Function

    Public Sub TRCloud_ExportTransactionData_OneTransactionByThread(ByVal transID As Integer, ByVal transComID As Integer)
        ' The helper opens its new connection here, on the calling thread, before the worker
        ' starts. If opening fails, the worker later does nothing and reports nothing.
        Dim clsThreadData As New ExportDataToTRCloudDataUsingThread(Me.clsVariable.POSDBUtil, POSIPAddress, POSDBName, transID, transComID)
        Dim aThread As New Threading.Thread(AddressOf clsThreadData.ThreadForExportTransactionSale_OneTransaction)
        ' The name carries the current time to the second, so two calls within one second get the
        ' same name, which threads allow.
        aThread.Name = "TR" & Format(Now, "ddMMyyyyHHmmss")
        ' A foreground thread keeps the process alive until the export finishes, even if the POS
        ' window closes first.
        aThread.IsBackground = False
        aThread.Start()
    End Sub
#End Region
#Region "BuzzeBee System"
    Public Sub BuzzeBee_ExportMemberSaleData_OneTransaction(ByVal transID As Integer, ByVal transComID As Integer, ByVal isFrontTable As Boolean)
        Dim clsExport As New POSExportDataToBuzzeBee.POSExportDataToBuzzeBee(Me.clsVariable.POSDBUtil, Me.clsVariable.POSConn, Application.StartupPath)
        Dim resultText As String = ""
        clsExport.ExportMemberSaleData_OneTransaction(transID, transComID, isFrontTable, resultText)
    End Sub
    Public Function BuzzeBee_ExportMemberSaleData_NotSendData(ByVal shopID As Integer, ByVal saleDate As DateTime) As Boolean
        Dim clsExport As New POSExportDataToBuzzeBee.POSExportDataToBuzzeBee(Me.clsVariable.POSDBUtil, Me.clsVariable.POSConn, Application.StartupPath)
        Dim resultText As String = ""
        Return clsExport.ExportMemberSaleData_NotSendDataToBuzzeBee(shopID, saleDate, saleDate, resultText)
    End Function
    Public Sub BuzzeBee_ExportMemberSaleData_OneTransactionByThread(ByVal transID As Integer, ByVal transComID As Integer, ByVal isFrontTable As Boolean)
        ' Same pattern as the TRCloud thread. isFrontTable is captured in the helper so the worker
        ' can forward it.
        Dim clsThreadData As New ExportDataToBuzzeBeeDataUsingThread(Me.clsVariable.POSDBUtil, POSIPAddress, POSDBName, transID, transComID, isFrontTable)
        Dim aThread As New Threading.Thread(AddressOf clsThreadData.ThreadForExportMemberSale_OneTransaction)
        aThread.Name = "BuzzeBee" & Format(Now, "ddMMyyyyHHmmss")
        aThread.IsBackground = False
        aThread.Start()
    End Sub
#End Region
#Region "AOT"
    Public Function AOT_InitailRCAgent() As Boolean
        Return ExportSaleAOT.InitialAOTRCAgent(clsVariable)
    End Function
    Public Function AOT_SendLogIn(ByRef resultText As String) As Boolean
        Return ExportSaleAOT.SendLogInToRCAgent(clsVariable, resultText)
    End Function
    Public Function AOT_SendLogOut(ByRef resultText As String) As Boolean
        Return ExportSaleAOT.SendLogOutToRCAgent(clsVariable, resultText)
    End Function
    ''' <summary>
    ''' On return, resultRCCode and resultText hold whatever ExportSaleAOT.RequestRCCode wrote
    ''' through its ByRef parameters.
    ''' </summary>
    Public Function AOT_RequestRCCode(ByVal transactionID As Integer, ByVal computerID As Integer, ByVal isFrontTable As Boolean, _
                                  ByVal forTransStatus As Integer, ByVal isStockOnlyReceipt As Boolean, ByVal requestStaffID As Integer, _
                                  ByVal forVoidReason As String, ByRef resultRCCode As String, ByRef resultText As String) As Boolean
        Return ExportSaleAOT.RequestRCCode(clsVariable, transactionID, computerID, isFrontTable, _
                                           forTransStatus, isStockOnlyReceipt, requestStaffID, forVoidReason, _
                                           resultRCCode, resultText)
    End Function
    Public Function AOT_ConfirmRCCode(ByVal transactionID As Integer, ByVal computerID As Integer, ByVal forTransStatus As Integer, ByRef resultText As String) As Boolean
        Return ExportSaleAOT.ConfirmRCCode(clsVariable, transactionID, computerID, forTransStatus, resultText)
    End Function
    Public Sub AOT_SetConfigSetting()
        ExportSaleAOT.AOTSetShopAndComputerConfig(clsVariable)
    End Sub
    ''' <summary>
    ''' Called at end of day with the session date, which the AOT routine uses to clear its
    ''' send-data log.
    ''' </summary>
    Public Sub AOT_ClearSendDataLogWnenEndDay(ByVal sessionDate As DateTime)
        ExportSaleAOT.ClearAOTSendDataLog(clsVariable, sessionDate)
    End Sub
#End Region
End Class
''' <summary>
''' Carries everything one background TRCloud export needs, so the worker method takes no arguments
''' as a thread start requires.
''' </summary>
Friend Class ExportDataToTRCloudDataUsingThread
    Private _dbUtil As POSMySQL.POSControl.CDBUtil
    Private _conn As MySql.Data.MySqlClient.MySqlConnection
    ''' <summary>
    ''' Records whether the constructor's connection attempt succeeded, because the exception itself
    ''' is swallowed there.
    ''' </summary>
    Private _canExportData As Boolean
    Private _transactionID As Integer
    Private _computerID As Integer
    Public Sub New(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, ByVal ipAddress As String, ByVal dbName As String, ByVal transID As Integer, ByVal transComID As Integer)
        _dbUtil = dbUtil
        Try
            ' Any exception from opening the connection is caught, so a database outage never
            ' reaches the caller that starts the thread.
            _conn = _dbUtil.EstablishConnection(ipAddress, dbName)
            _canExportData = True
        Catch ex As Exception
            _canExportData = False
        End Try

        _transactionID = transID
        _computerID = transComID
    End Sub
    ''' <summary>
    ''' The export object is created even when the connection failed, but it is only used when
    ''' _canExportData is True. The connection is closed only after the export call returns.
    ''' </summary>
    Public Sub ThreadForExportTransactionSale_OneTransaction()
        Dim clsExport As New POSExportDataToTRCloud.POSExportDataToTRCloud(_dbUtil, _conn, Application.StartupPath)
        Dim resultText As String = ""
        If _canExportData = True Then
            clsExport.ExportTransactionSaleData_OneTransaction(_transactionID, _computerID, resultText)
            _conn.Close()
        End If
    End Sub
End Class
''' <summary>
''' Same shape as the TRCloud helper, with an added isFrontTable flag forwarded to the member-sale
''' export.
''' </summary>
Friend Class ExportDataToBuzzeBeeDataUsingThread
    Private _dbUtil As POSMySQL.POSControl.CDBUtil
    Private _conn As MySql.Data.MySqlClient.MySqlConnection
    Private _canExportData As Boolean
    Private _transactionID As Integer
    Private _computerID As Integer
    Private _isFrontTable As Boolean
    Public Sub New(ByVal dbUtil As POSMySQL.POSControl.CDBUtil, ByVal ipAddress As String, ByVal dbName As String, ByVal transID As Integer, ByVal transComID As Integer, ByVal isFrontTable As Boolean)
        _dbUtil = dbUtil
        Try
            ' A failure here only clears _canExportData. The worker then skips the export without
            ' any message.
            _conn = _dbUtil.EstablishConnection(ipAddress, dbName)
            _canExportData = True
        Catch ex As Exception
            _canExportData = False
        End Try

        _transactionID = transID
        _computerID = transComID
        _isFrontTable = isFrontTable
    End Sub
    Public Sub ThreadForExportMemberSale_OneTransaction()
        Dim clsExport As New POSExportDataToBuzzeBee.POSExportDataToBuzzeBee(_dbUtil, _conn, Application.StartupPath)
        Dim resultText As String = ""
        ' The export runs only when the connection opened. The private connection is closed once
        ' the export call returns.
        If _canExportData = True Then
            clsExport.ExportMemberSaleData_OneTransaction(_transactionID, _computerID, _isFrontTable, resultText)
            _conn.Close()
        End If
    End Sub
End Class
