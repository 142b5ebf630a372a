''' <summary>
''' Lets the user view and edit the settings of the MailSender returned by GetInstance. Load copies
''' its values into the controls, and OK writes every control back before closing. Cancel closes
''' without writing, so edits reach the mailer only through OK. The send checkbox decides whether
''' the other fields can be edited.
''' </summary>
Public Class frmMailSetting

    Dim mailer As MailSender

    Private Sub frmMailSetting_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' mailer is assigned only here, so btnOK_Click depends on Load having run first.
        mailer = MailSender.GetInstance

        txtSMTP.Text = mailer.SMTPServer
        txtFrom.Text = mailer.MailFrom
        txtTo.Text = mailer.MailTo
        chkAttach.Checked = mailer.attachFlag

        chkMail.Checked = mailer.sendFlag

        ' Runs after chkMail is loaded so the fields' enabled state matches the stored send flag.
        setEnabled()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        mailer.SMTPServer = txtSMTP.Text
        mailer.MailFrom = txtFrom.Text
        mailer.MailTo = txtTo.Text
        mailer.attachFlag = chkAttach.Checked
        mailer.sendFlag = chkMail.Checked
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub chkMail_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMail.CheckedChanged
        setEnabled()
    End Sub

    ''' <summary>
    ''' Disabling the fields does not clear them, so OK still saves their values when sending is
    ''' off.
    ''' </summary>
    Private Sub setEnabled()
        If chkMail.Checked Then
            txtSMTP.Enabled = True
            txtFrom.Enabled = True
            txtTo.Enabled = True
            chkAttach.Enabled = True

        Else
            txtSMTP.Enabled = False
            txtFrom.Enabled = False
            txtTo.Enabled = False
            chkAttach.Enabled = False
        End If
    End Sub
End Class
