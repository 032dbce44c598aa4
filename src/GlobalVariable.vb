Imports POSMySQL.POSControl
Imports MySql.Data.MySqlClient
''' <summary>
''' Carries the POS database helper and connection into forms. AOT_RCAgent starts as Nothing and
''' isLogin as False.
''' </summary>
Friend Class ClassGlobalVariable
    '** Class name's CDBUtil, MySqlConnection for reference class in POSMYSQL.dll
    Friend POSDBUtil As CDBUtil
    Friend POSConn As MySqlConnection
    Friend isLogin As Boolean
    '*******************************************
    Friend AOT_RCAgent As RCAgentNameSpace.RCAgent

    Public Sub New(ByVal dbUtil As CDBUtil, ByVal conn As MySqlConnection)
        POSDBUtil = dbUtil
        POSConn = conn
        AOT_RCAgent = Nothing
        isLogin = False
    End Sub
End Class

Module GlobalVariable
    ''' <summary>
    ''' The program property whose value is the export type below and whose text value is the
    ''' export folder.
    ''' </summary>
    Friend Const PROGRAM_PROPERTY_ID_FOR_EXPORT_TYPE As Integer = 75
    ''' <summary>
    ''' Export type numbers 1 to 7, each distinct. The SAVETOFOLDER entries are separate types, not
    ''' flags.
    ''' </summary>
    Friend Const EXPORTTEXTFILE_AIRPORT_GARDEVEX As Integer = 1
    Friend Const EXPORTTEXTFILE_AIRPORT_GARDEVEX_SAVETOFOLDER As Integer = 2
    Friend Const EXPORTTEXTFILE_AIRPORT_DONMEAUNG As Integer = 3
    Friend Const EXPORTTEXTFILE_AIRPORT_DONMEAUNG_SAVETOFOLDER As Integer = 4
    Friend Const EXPORTTEXTFILE_TELRETRO As Integer = 5
    Friend Const EXPORTTEXTFILE_INVENTORYONCLOUD_PRODUCT As Integer = 6
    Friend Const EXPORTTEXTFILE_INVENTORYONCLOUD_MATERIAL As Integer = 7
End Module

''' <summary>
''' The outside system an export object is set up for. None until one is chosen.
''' </summary>
Public Enum ExportDataToOtherSystemType
    None = 0
End Enum
