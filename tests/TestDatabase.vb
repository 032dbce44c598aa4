Imports System.IO
Imports MySql.Data.MySqlClient
Imports FrontUtil

<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' A fresh test database loaded from db/schema.sql, and the session state that the POS front
''' program would set for shop 2, computer 1, staff 1.
''' </summary>
Public Class TestDatabase
    Implements IDisposable
    ''' <summary>
    ''' One helper instance runs every statement, and both connections come from it.
    ''' </summary>
    Public ReadOnly DBUtil As New POSMySQL.POSControl.CDBUtil
    Public ReadOnly Conn As MySqlConnection
    Public Const ShopID As Integer = 2
    Public Const ComputerID As Integer = 1

    ''' <summary>
    ''' The order matters: the database must be recreated before connecting, the schema loaded
    ''' before the fixture inserts, and those rows must exist before the Rows(0) lookups below.
    ''' </summary>
    Public Sub New()
        Dim server As String = POSMySQL.POSControl.CDBUtil.Setting("POS_DB_SERVER", "localhost")
        ' With POS_DB_NAME unset, the name is "pos" & "_test", which is "pos_test".
        Dim dbName As String = POSMySQL.POSControl.CDBUtil.Setting("POS_DB_NAME", "pos") & "_test"
        ' An empty database name lets this connection drop and create the test database even when
        ' it doesn't exist yet.
        Using admin As MySqlConnection = DBUtil.EstablishConnection(server, "")
            DBUtil.sqlExecute("DROP DATABASE IF EXISTS " & dbName & "; CREATE DATABASE " & dbName & " CHARACTER SET utf8mb4", admin)
        End Using
        Conn = DBUtil.EstablishConnection(server, dbName)
        Dim folder As New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        ' Walks up from the output folder, one parent at a time, until a folder holding
        ' db/schema.sql is found.
        While Not File.Exists(Path.Combine(folder.FullName, "db", "schema.sql"))
            folder = folder.Parent
        End While
        DBUtil.sqlExecute(File.ReadAllText(Path.Combine(folder.FullName, "db", "schema.sql")), Conn)
        Execute("INSERT INTO ProductLevel (ProductLevelID, ProductLevelCode, ProductLevelName) VALUES (2, 'S01', 'Shop One');" & _
                "INSERT INTO ComputerName VALUES (1, 'POS1', 'RD001'); INSERT INTO Staffs VALUES (1, 'ADM', 1)")
        clsUtilData.POSIPAddress = server
        clsUtilData.POSDBName = dbName
        clsUtilData.POSShopID = ShopID
        clsUtilData.POSComputerID = ComputerID
        clsUtilData.POSCurrentDate = New Date(2026, 12, 15)
        ' Rows(0) only works because the fixture insert above created ProductLevel 2 and
        ' ComputerName 1.
        clsUtilData.POSShopProperty = DBUtil.List("SELECT * FROM ProductLevel WHERE ProductLevelID = 2", Conn).Rows(0)
        clsUtilData.POSComputerProperty = DBUtil.List("SELECT * FROM ComputerName WHERE ComputerID = 1", Conn).Rows(0)
        clsUtilData.POSStaffData = New POSTypeClass.StaffData With {.iStaffID = 1, .szStaffCode = "ADM", .iStaffRoleID = 1}
        clsUtilData.dtPOSPayType = DBUtil.List("SELECT TypeID AS PayTypeID FROM PayType", Conn)
        LoadProgramProperties()
    End Sub

    ''' <summary>Runs fixture SQL (several statements may be joined with ";").</summary>
    Public Sub Execute(ByVal sql As String)
        DBUtil.sqlExecute(sql, Conn)
    End Sub

    Public Function List(ByVal sql As String) As DataTable
        Return DBUtil.List(sql, Conn)
    End Function

    ''' <summary>Sets program property 75 (export type and folder) as the host loads it.</summary>
    Public Sub SetExportType(ByVal exportType As Integer, ByVal folder As String)
        ' REPLACE overwrites an existing row with the same key, so repeated calls don't pile up
        ' duplicates; SetExportType(3, "out") writes (1, 75, 2, 3, 'out').
        Execute("REPLACE INTO ProgramPropertyValue VALUES (1, 75, 2, " & exportType & ", '" & folder & "')")
        ' The global property list is a snapshot, so it must be reread before the code under test
        ' sees the new value.
        LoadProgramProperties()
    End Sub

    Private Sub LoadProgramProperties()
        clsUtilData.POSProgramPropertyList = List("SELECT PropertyID, PropertyValue, PropertyTextValue FROM ProgramPropertyValue WHERE ProgramTypeID = 1 AND KeyID = 2")
        clsUtilData.dtPOSPayType = List("SELECT TypeID AS PayTypeID FROM PayType")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Only the connection is closed; the test database and the clsUtilData values stay until
        ' the next constructor replaces them.
        Conn.Close()
    End Sub
End Class
