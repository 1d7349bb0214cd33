Public Class frmSettings

    Private Sub frmSettings_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Any other device name can be typed into the box.
        cboPort.Items.AddRange(IO.Ports.SerialPort.GetPortNames())
        cboPort.Text = frmMain.portName
    End Sub
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        frmMain.portName = cboPort.Text
    End Sub
End Class
