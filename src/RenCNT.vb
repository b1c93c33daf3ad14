''' <summary>
''' Dialog for editing the name kept in Form1.pRENname, which it shows on opening. On OK, pRENObj 1
''' sends the typed text to MG_SRV.S_Rename and keeps the returned name only on success. pRENObj 2
''' stores the typed text directly.
''' </summary>
Public Class RenCNT
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        NewDexCNT.Text = Form1.pRENname

    End Sub

    Public Sub BTNOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNOk.Click
        If Form1.pRENObj = 1 Then
            Dim Pname As String
            Dim Ok As Byte

            ' Ok starts at 0, so pRENname changes only if this call sets Ok to 1.
            Form1.MG_SRV.S_Rename(Form1.pSession, Form1.lUsID, NewDexCNT.Text, Pname, Ok)


            If Ok = 1 Then
                Form1.pRENname = Pname
            End If
        ElseIf Form1.pRENObj = 2 Then
            Form1.pRENname = NewDexCNT.Text
        End If

        ' Any other pRENObj value closes without changing pRENname.
        Me.Close()
    End Sub

    Private Sub MenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem1.Click
        ' Closes without touching pRENname, so the typed text is discarded.
        Me.Close()
    End Sub


End Class
