''' <summary>
''' Dialog for editing the TELRETRO payment code mapped to one pay type. The caller passes the pay
''' type's ID, name and current code, shows the form, and then reads ClickCancel and
''' TELRETROPaymentCode. Submitting saves the trimmed code to the POS database through the
''' connection held in the shared ClassGlobalVariable. Closing the form any way other than Submit
''' leaves ClickCancel True.
''' </summary>
Friend Class frmTELRETROMappingPaymentSetting

    Private clsVariable As ClassGlobalVariable

    Private _payTypeID As Integer
    Private _payTypeName As String
    Private _telretroPaymentCode As String
    Private _clickCancel As Boolean

    Public ReadOnly Property ClickCancel() As Boolean
        Get
            Return _clickCancel
        End Get
    End Property
    Public ReadOnly Property TELRETROPaymentCode() As String
        Get
            Return _telretroPaymentCode
        End Get
    End Property
    Public Sub New(ByVal clsGlobalVariable As ClassGlobalVariable, _
                   ByVal payTypeID As Integer, _
                   ByVal payTypeName As String, ByVal telretroPaymentCode As String)
        InitializeComponent()
        Me.BackColor = Color.Lavender
        clsVariable = clsGlobalVariable
        _telretroPaymentCode = telretroPaymentCode
        _payTypeID = payTypeID
        _payTypeName = payTypeName
    End Sub

    Private Sub frmTELRETROMappingPaymentSetting_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        _clickCancel = True
        InitialMappingPayType()
        txtTELRETROPaymentCode.Select()
    End Sub

    Private Sub InitialMappingPayType()
        txtPayType.Text = _payTypeName
        txtTELRETROPaymentCode.Text = _telretroPaymentCode
    End Sub

    Private Sub cmdSubmit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSubmit.Click
        ' The text is trimmed, so " CASH " is saved as "CASH". The field below changes only after
        ' this call returns, so a failed update keeps the old code.
        ExportDataToRBSCSQL.UpdateMappingPayType(clsVariable.POSDBUtil, clsVariable.POSConn, _payTypeID, Trim(txtTELRETROPaymentCode.Text))
        _telretroPaymentCode = Trim(txtTELRETROPaymentCode.Text)
        _clickCancel = False
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' Nothing is written to the database, and the original code stays in TELRETROPaymentCode.
        _clickCancel = True
        Me.Close()
    End Sub
End Class
