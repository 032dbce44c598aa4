Imports System.IO
Imports Xunit
Imports System.Windows.Forms
Imports FrontUtil

''' <summary>
''' TRCloud and BuzzeBee sends through POSExportDataToOtherSystem. The stand-ins write
''' each sent record as a line of Outbox\TRCloud.txt or Outbox\BuzzeBee.txt under the startup path.
''' </summary>
Public Class TRCloudBuzzeBeeTests
    Private ReadOnly SaleDate As New Date(2026, 12, 15)

    ''' <summary>Three paid sales of shop 2 on SaleDate (2 has member 501), a void one (5), one of
    ''' the day before (6), and a member sale (7) still in the front tables.</summary>
    Private Function NewDatabase() As TestDatabase
        ' Pay totals are 100 for transaction 1 and 250 + 50 = 300 for transaction 2. Transaction 3
        ' has no PayDetail rows, and transaction 7 lives only in the front tables with 120.
        Dim db As New TestDatabase
        db.Execute("INSERT INTO OrderTransaction (TransactionID, ComputerID, ShopID, SaleDate, DocType, ReceiptID, TransactionStatusID, MemberID) VALUES " & _
                   "(1, 1, 2, '2026-12-15', 8, 1, 2, 0), (2, 1, 2, '2026-12-15', 8, 2, 2, 501), (3, 1, 2, '2026-12-15', 8, 3, 2, 0), " & _
                   "(5, 1, 2, '2026-12-15', 8, 5, 5, 503), (6, 1, 2, '2026-12-14', 8, 6, 2, 504);" & _
                   "INSERT INTO PayDetail (TransactionID, ComputerID, PayDetailID, PayTypeID, Amount) VALUES (1, 1, 1, 1, 100), (2, 1, 1, 1, 250), (2, 1, 2, 2, 50);" & _
                   "INSERT INTO OrderTransactionFront (TransactionID, ComputerID, ShopID, SaleDate, DocType, TransactionStatusID, MemberID) VALUES (7, 1, 2, '2026-12-15', 8, 2, 507); INSERT INTO PayDetailFront (TransactionID, ComputerID, PayDetailID, PayTypeID, Amount) VALUES (7, 1, 1, 1, 120)")
        ' The outbox files persist between tests and the assertions compare their whole contents,
        ' so each test starts by clearing them.
        For Each service As String In {"TRCloud", "BuzzeBee"}
            File.Delete(OutboxFile(service))
        Next
        Return db
    End Function

    Private Shared Function OutboxFile(ByVal service As String) As String
        Return Path.Combine(Application.StartupPath, "Outbox", service & ".txt")
    End Function

    Private Shared Function Outbox(ByVal service As String) As String()
        ' An empty array stands for no send, so Assert.Empty holds before the first line is
        ' written.
        If Not File.Exists(OutboxFile(service)) Then Return New String() {}
        Return File.ReadAllLines(OutboxFile(service))
    End Function

    ''' <summary>Waits up to ten seconds for the worker thread's line.</summary>
    Private Shared Function WaitForOutbox(ByVal service As String) As String()
        ' It polls every 100 ms and returns whatever is there after ten seconds, so a send that
        ' never happens fails the following equality check instead of hanging.
        Dim waited As New Diagnostics.Stopwatch
        waited.Start()
        While Outbox(service).Length = 0 AndAlso waited.ElapsedMilliseconds < 10000
            Threading.Thread.Sleep(100)
        End While
        Return Outbox(service)
    End Function

    ''' <summary>
    ''' Transaction 99 does not exist and writes nothing. Transaction 2 gives one line with its two
    ''' payments summed to 300.0000.
    ''' </summary>
    <Fact>
    Public Sub TRCloudSendsOneTransactionAndNothingForAMissingOne()
        Using db As TestDatabase = NewDatabase()
            Dim export As New POSExportDataToOtherSystem.POSExportDataToOtherSystem(db.DBUtil, db.Conn)
            export.TRCloud_ExportTransactionData_OneTransaction(99, 1)
            Assert.Empty(Outbox("TRCloud"))
            export.TRCloud_ExportTransactionData_OneTransaction(2, 1)
            Assert.Equal({"2|1|2|2026-12-15|0|0|2|2|300.0000"}, Outbox("TRCloud"))
        End Using
    End Sub

    <Fact>
    Public Sub TRCloudSendsOnAThreadWithItsOwnConnection()
        Using db As TestDatabase = NewDatabase()
            Dim export As New POSExportDataToOtherSystem.POSExportDataToOtherSystem(db.DBUtil, db.Conn)
            export.TRCloud_ExportTransactionData_OneTransactionByThread(1, 1)
            Assert.Equal({"1|1|2|2026-12-15|0|0|1|2|100.0000"}, WaitForOutbox("TRCloud"))
            ' The caller's connection stays open, because the thread works on its own connection
            ' instead of db.Conn.
            Assert.Equal(ConnectionState.Open, db.Conn.State)
        End Using
    End Sub

    <Fact>
    Public Sub ThreadSendsNothingWhenItsConnectionFails()
        Using db As TestDatabase = NewDatabase()
            Dim export As New POSExportDataToOtherSystem.POSExportDataToOtherSystem(db.DBUtil, db.Conn)
            ' Changing the shared database name makes the thread's new connection fail, while
            ' db.Conn, already open, is untouched. The fixed sleep gives the thread time to write
            ' before the outbox is checked as empty.
            clsUtilData.POSDBName = clsUtilData.POSDBName & "_missing"
            export.TRCloud_ExportTransactionData_OneTransactionByThread(1, 1)
            Threading.Thread.Sleep(500)
            Assert.Empty(Outbox("TRCloud"))
        End Using
    End Sub

    <Fact>
    Public Sub TRCloudResendSendsOnlyUnsentPaidSalesOfTheDay()
        Using db As TestDatabase = NewDatabase()
            Dim export As New POSExportDataToOtherSystem.POSExportDataToOtherSystem(db.DBUtil, db.Conn)
            export.TRCloud_ExportTransactionData_OneTransaction(2, 1)
            Assert.True(export.TRCloud_ExportTransactionData_NotSendData(2, SaleDate))
            ' Substring(0, 3) keeps the transaction and computer IDs: 2 comes from the single
            ' send, then 1 and 3 from the resend. Transaction 2 is not sent twice, and void 5 and
            ' the previous day's 6 are skipped.
            Assert.Equal({"2|1", "1|1", "3|1"}, Outbox("TRCloud").Select(Function(line) line.Substring(0, 3)).ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub BuzzeBeeSendsTheMemberSaleFromTheTablesChosen()
        Using db As TestDatabase = NewDatabase()
            Dim export As New POSExportDataToOtherSystem.POSExportDataToOtherSystem(db.DBUtil, db.Conn)
            ' Transaction 1 has member 0 and transaction 7 is only in the front tables, so with
            ' False neither call writes. Passing True below reads the front tables and finds 7
            ' with 120.
            export.BuzzeBee_ExportMemberSaleData_OneTransaction(1, 1, False)
            export.BuzzeBee_ExportMemberSaleData_OneTransaction(7, 1, False)
            Assert.Empty(Outbox("BuzzeBee"))
            export.BuzzeBee_ExportMemberSaleData_OneTransaction(7, 1, True)
            export.BuzzeBee_ExportMemberSaleData_OneTransaction(2, 1, False)
            Assert.Equal({"7|1|2|2026-12-15|507|120.0000", "2|1|2|2026-12-15|501|300.0000"}, Outbox("BuzzeBee"))
        End Using
    End Sub

    <Fact>
    Public Sub BuzzeBeeSendsOnAThread()
        Using db As TestDatabase = NewDatabase()
            Dim export As New POSExportDataToOtherSystem.POSExportDataToOtherSystem(db.DBUtil, db.Conn)
            ' True selects the front tables, where transaction 7 is kept.
            export.BuzzeBee_ExportMemberSaleData_OneTransactionByThread(7, 1, True)
            Assert.Equal({"7|1|2|2026-12-15|507|120.0000"}, WaitForOutbox("BuzzeBee"))
        End Using
    End Sub

    <Fact>
    Public Sub BuzzeBeeResendSendsOnlyUnsentPaidMemberSalesOfTheDay()
        Using db As TestDatabase = NewDatabase()
            Dim export As New POSExportDataToOtherSystem.POSExportDataToOtherSystem(db.DBUtil, db.Conn)
            ' The second call finds nothing left unsent, so the outbox still holds one line.
            ' Transaction 2 is the day's only paid main-table sale with a member: 5 is void, 6 is
            ' a day early and 7 is in the front tables.
            Assert.True(export.BuzzeBee_ExportMemberSaleData_NotSendData(2, SaleDate))
            Assert.True(export.BuzzeBee_ExportMemberSaleData_NotSendData(2, SaleDate))
            Assert.Equal({"2|1|2|2026-12-15|501|300.0000"}, Outbox("BuzzeBee"))
        End Using
    End Sub
End Class
