''' <summary>
''' Dialog that edits one product group's outside code. After it closes, the caller reads
''' ClickCancel and TELRETROProductGroupCode.
''' </summary>
Friend Class frmTELRETROMappingProductGroupSetting
    ''' <summary>
    ''' Supplies the database utility and connection that cmdSubmit_Click passes to the mapping
    ''' update.
    ''' </summary>
    Dim clsVariable As ClassGlobalVariable
    Private _productGroupID As Integer
    Private _productGroupCode As String
    Private _productGroupName As String
    ''' <summary>
    ''' Starts as the code passed in and is replaced by the trimmed text only on submit. The
    ''' TELRETROProductGroupCode property exposes it.
    ''' </summary>
    Private _telretroProductGroupCode As String
    Private _clickCancel As Boolean
    Public ReadOnly Property ClickCancel As Boolean
        Get
            Return Me._clickCancel
        End Get
    End Property
    Public ReadOnly Property TELRETROProductGroupCode As String
        Get
            Return Me._telretroProductGroupCode
        End Get
    End Property


    Public Sub New(ByVal clsGlobalVariable As ClassGlobalVariable, ByVal productGroupID As Integer, ByVal productGroupCode As String, ByVal productGroupName As String, ByVal telretroProductGroupCode As String)
        ' This call is required by the Windows Form Designer.
        MyBase.New()
        InitializeComponent()
        Me.BackColor = System.Drawing.Color.Lavender
        clsVariable = clsGlobalVariable
        Me._telretroProductGroupCode = telretroProductGroupCode
        Me._productGroupCode = productGroupCode
        Me._productGroupName = productGroupName
        Me._productGroupID = productGroupID
        ' Add any initialization after the InitializeComponent() call.
    End Sub

    Private Sub frmTELRETROMappingProductGroupSetting_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The dialog counts as cancelled by default, so closing it any way other than through
        ' submit reports ClickCancel as True.
        Me._clickCancel = True
        Call Me.InitialMappingProductGroup()
        Me.txtTELRETROProductGroupCode.Select()
    End Sub

    Private Sub InitialMappingProductGroup()

        Me.txtProductGroupCode.Text = Me._productGroupCode
        Me.txtProductGroupName.Text = Me._productGroupName

        Me.txtTELRETROProductGroupCode.Text = Me._telretroProductGroupCode
    End Sub

    Private Sub cmdSubmit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSubmit.Click
        ' Saves the trimmed text for this group ID before the local copy changes, so the caller
        ' reads the same value that was stored. An empty field is passed on as it is.
        ExportDataToRBSCSQL.UpdateMappingProductGroup(clsVariable.POSDBUtil, clsVariable.POSConn, Me._productGroupID, Trim(Me.txtTELRETROProductGroupCode.Text))
        Me._telretroProductGroupCode = Trim(Me.txtTELRETROProductGroupCode.Text)
        Me._clickCancel = False
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' Clears nothing; _telretroProductGroupCode keeps the value passed in, so the caller gets
        ' back the original code.
        Me._clickCancel = True
        Me.Close()
    End Sub


End Class
