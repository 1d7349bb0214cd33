Public Class frmSettings

    Private Sub frmSettings_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Any other device name can be typed into the box.
        cboPort.Items.AddRange(IO.Ports.SerialPort.GetPortNames())
        cboPort.Text = frmMain.portz
    End Sub
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        frmMain.portz = cboPort.Text
    End Sub
End Class
