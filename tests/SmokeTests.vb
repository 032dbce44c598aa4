Imports Xunit

Public Class SmokeTests
    <Fact>
    Public Sub EndDayExportDoesNothingWithoutStockExportType()
        Using db As New TestDatabase
            Dim export As New POSExportDataToOtherSystem.POSExportDataToOtherSystem(db.DBUtil, db.Conn)
            export.ExportSaleDataToTextFileWhenEndDay(TestDatabase.ShopID, New Date(2026, 12, 15))
            export.AOT_ClearSendDataLogWnenEndDay(New Date(2026, 12, 15))
        End Using
    End Sub
End Class
