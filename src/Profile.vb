''' <summary>
''' A user's profile. Form1.UsrProfID "" is my own profile, which I can edit and save; any other
''' value is the internal ID of a user whose profile is shown read-only, refused when not public.
''' </summary>
Public Class Profile

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub Profile_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim lPubblico As String
        Dim lOk As Byte
        ' VB copies properties passed to ByRef parameters back after the call, so the text boxes
        ' receive the fields read for UsrProfID.
        Form1.MG_SRV.S_LeggeProfilo(Form1.pSession, Form1.UsrProfID, PrNome.Text, PrNascita.Text, PrCitta.Text, PrProv.Text, PrNazione.Text, _
                                    PrTelCasa.Text, PrTelUff.Text, PrCell.Text, PrSkype.Text, PrMessenger.Text, PrHomepage.Text, lPubblico, lOk)
        ' A refused read closes the form from inside Load, and Exit Sub skips the read-only setup.
        If lOk <> 1 Then
            MessageBox.Show("This user's profile is not public", Form1.APPNAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Me.Close()
            Exit Sub
        End If
        PrPubblico.Checked = (lPubblico = "S")
        ' For someone else's profile, every TextBox placed directly on the form becomes read-only,
        ' the public flag is disabled and Save is hidden.
        If Form1.UsrProfID <> "" Then
            For Each c As Control In Me.Controls
                If TypeOf c Is TextBox Then CType(c, TextBox).ReadOnly = True
            Next
            PrPubblico.Enabled = False
            SaveBTN.Visible = False
        End If
    End Sub

    Private Sub SaveBTN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveBTN.Click
        Dim lOk As Byte
        ' The public flag is sent as "S" or "N", the values Profile_Load reads. The form closes
        ' only after the service confirms the save.
        Form1.MG_SRV.S_ScriveProfilo(Form1.pSession, PrNome.Text, PrNascita.Text, PrCitta.Text, PrProv.Text, PrNazione.Text, PrTelCasa.Text, _
                                     PrTelUff.Text, PrCell.Text, PrSkype.Text, PrMessenger.Text, PrHomepage.Text, If(PrPubblico.Checked, "S", "N"), lOk)
        If lOk = 1 Then
            MessageBox.Show("Profile saved", Form1.APPNAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Me.Close()
        Else
            MessageBox.Show("Server busy, retry later", Form1.APPNAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    Private Sub MenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem1.Click
        Me.Close()
    End Sub

End Class
