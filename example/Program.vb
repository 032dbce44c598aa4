' Example start: does the POS front program's part and no more. It connects to the POS database,
' loads the session state into clsUtilData, creates POSExportDataToOtherSystem and calls the public
' methods named on the command line, in order, on that one object.
'
'   mono POSExportExample.exe SHOPID COMPUTERID STAFFID yyyy-MM-dd Method [args] [Method [args]] ...
'
' Each method takes as many of the following arguments as it has ByVal parameters (dates as
' yyyy-MM-dd, booleans as true/false); its ByRef results are printed after the call.
Imports System.Globalization
Imports System.Reflection
Imports MySql.Data.MySqlClient
Imports FrontUtil

Module Program
    Private Function Rows(ByVal conn As MySqlConnection, ByVal sql As String, ByVal id As Integer) As DataTable
        Dim dt As New DataTable
        Using cmd As New MySqlCommand(sql, conn)
            cmd.Parameters.AddWithValue("@id", id)
            Using adapter As New MySqlDataAdapter(cmd)
                adapter.Fill(dt)
            End Using
        End Using
        Return dt
    End Function

    ''' <summary>
    ''' A DateTime must be exactly yyyy-MM-dd. Any other type goes through Convert.ChangeType with
    ''' the invariant culture, so a Boolean takes true or false and an Integer takes 42. Text that
    ''' does not parse throws a FormatException.
    ''' </summary>
    Private Function ToParameterType(ByVal text As String, ByVal type As Type) As Object
        If type Is GetType(DateTime) Then Return DateTime.ParseExact(text, "yyyy-MM-dd", CultureInfo.InvariantCulture)
        Return Convert.ChangeType(text, type, CultureInfo.InvariantCulture)
    End Function

    <STAThread>
    Function Main(ByVal args As String()) As Integer
        ' The four session values and at least one method name must be given. Exit code 2 marks
        ' both this usage error and an unknown method name.
        If args.Length < 5 Then
            Console.WriteLine("usage: POSExportExample SHOPID COMPUTERID STAFFID yyyy-MM-dd Method [args] [Method [args]] ...")
            Return 2
        End If
        Dim dbUtil As New POSMySQL.POSControl.CDBUtil
        ' The two settings fall back to localhost and pos when they are not set.
        clsUtilData.POSIPAddress = POSMySQL.POSControl.CDBUtil.Setting("POS_DB_SERVER", "localhost")
        clsUtilData.POSDBName = POSMySQL.POSControl.CDBUtil.Setting("POS_DB_NAME", "pos")
        Dim conn As MySqlConnection = dbUtil.EstablishConnection(clsUtilData.POSIPAddress, clsUtilData.POSDBName)

        ' All of clsUtilData is filled before the export object is created and before any of its
        ' methods runs.
        clsUtilData.POSShopID = CInt(args(0))
        clsUtilData.POSComputerID = CInt(args(1))
        clsUtilData.POSCurrentDate = ToParameterType(args(3), GetType(DateTime))
        clsUtilData.POSShopProperty = Rows(conn, "SELECT * FROM ProductLevel WHERE ProductLevelID = @id", clsUtilData.POSShopID).Rows(0)
        clsUtilData.POSComputerProperty = Rows(conn, "SELECT * FROM ComputerName WHERE ComputerID = @id", clsUtilData.POSComputerID).Rows(0)
        ' Program properties are read for program type 1 only, keyed on the shop ID.
        clsUtilData.POSProgramPropertyList = Rows(conn, "SELECT PropertyID, PropertyValue, PropertyTextValue FROM ProgramPropertyValue WHERE ProgramTypeID = 1 AND KeyID = @id", clsUtilData.POSShopID)
        ' This SQL has no @id, so the 0 is bound but never used.
        clsUtilData.dtPOSPayType = Rows(conn, "SELECT TypeID AS PayTypeID FROM PayType ORDER BY TypeID", 0)
        Dim staff As DataRow = POSDBSQLFront.POSMemberStaff.GetStaffDetail(dbUtil, conn, CInt(args(2))).Rows(0)
        clsUtilData.POSStaffData.iStaffID = staff("StaffID")
        clsUtilData.POSStaffData.szStaffCode = staff("StaffCode")
        clsUtilData.POSStaffData.iStaffRoleID = staff("StaffRoleID")

        Dim export As New POSExportDataToOtherSystem.POSExportDataToOtherSystem(dbUtil, conn)
        ' argIndex walks the rest of the command line. Each method name consumes as many values as
        ' the method has ByVal parameters. For a method taking (Integer, Boolean, ByRef String),
        ' "M 3 true" uses three entries and leaves argIndex at the next method name. Too few
        ' values make args(argIndex) throw.
        Dim argIndex As Integer = 4
        While argIndex < args.Length
            ' IgnoreCase lets the name be typed in any case. A name with more than one public
            ' overload makes GetMethod throw an AmbiguousMatchException.
            Dim method As MethodInfo = GetType(POSExportDataToOtherSystem.POSExportDataToOtherSystem).GetMethod(args(argIndex), BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.IgnoreCase)
            If method Is Nothing Then
                Console.WriteLine("no public method " & args(argIndex))
                Return 2
            End If
            argIndex += 1
            Dim parameters As ParameterInfo() = method.GetParameters()
            Dim values(parameters.Length - 1) As Object
            For i As Integer = 0 To parameters.Length - 1
                ' ByRef slots consume no argument and start as an empty string. Invoke copies the
                ' method's output back into values, which is then printed below.
                If parameters(i).ParameterType.IsByRef Then
                    values(i) = ""
                Else
                    values(i) = ToParameterType(args(argIndex), parameters(i).ParameterType)
                    argIndex += 1
                End If
            Next
            Dim result As Object = method.Invoke(export, values)
            ' For a Void method the result is not printed. Otherwise CStr shows a Boolean as True
            ' or False.
            Console.WriteLine(method.Name & " returned " & If(method.ReturnType Is GetType(Void), "(nothing)", CStr(result)))
            For i As Integer = 0 To parameters.Length - 1
                If parameters(i).ParameterType.IsByRef Then Console.WriteLine("  " & parameters(i).Name & " = " & CStr(values(i)))
            Next
        End While
        ' Reached only after every named method has run. An exception thrown inside a method
        ' reaches Main wrapped in a TargetInvocationException and is not caught here.
        Return 0
    End Function
End Module
