' The forms and the parsers' statics are shared, so no two tests run at once.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class FormTests

    ''' <summary>
    ''' Searches nested containers too and takes the first match; a name with no match gives an
    ''' empty array, so indexing it throws.
    ''' </summary>
    Private Shared Function Find(ByVal form As Form, ByVal name As String) As Control
        Return form.Controls.Find(name, True)(0)
    End Function

    Private Shared Sub Click(ByVal form As Form, ByVal name As String)
        ' PerformClick raises Click only when the button can be selected, which needs a visible
        ' form, so the tests click only on shown forms.
        CType(Find(form, name), Button).PerformClick()
    End Sub

    Private Shared Function ShownMain() As frmMain
        Dim form As New frmMain()
        ' Showing the form also runs its Load handler before any button is clicked.
        form.Show()
        Return form
    End Function

    <Fact>
    Public Sub Form_opens_with_its_picture()
        Using form = ShownMain()
            Dim picture = CType(Find(form, "pictureBox1"), PictureBox)
            Assert.Equal(New Drawing.Size(141, 28), picture.Image.Size)
        End Using
    End Sub

    <Fact>
    Public Sub MagCardScan_shows_the_sample_tracks_and_results()
        Using form = ShownMain()
            Click(form, "btnMagTest")

            Dim raw = Find(form, "txtOutput").Text
            Assert.StartsWith("%NYALBANY^", raw)
            Assert.Contains("?;6360100324168363137=0702198499040=?%! 123440000", raw)
            Assert.EndsWith("N/&+GG00000?", raw)
            Assert.Equal("0", Find(form, "txtRetMag").Text)
            Assert.Equal("DLLV 3.5.0.0", Find(form, "TxtParsRev").Text)
        End Using
    End Sub

    <Fact>
    Public Sub BarcodeScan_shows_the_sample_text_and_results()
        Using form = ShownMain()
            Click(form, "btnPdfTest")

            Dim raw = Find(form, "txtOutput").Text
            Assert.StartsWith("@" & vbLf, raw)
            Assert.Contains(vbLf & "DAG44 E 99TH ST APT 901" & vbLf & "DAINEW YORK", raw)
            Assert.Equal("2048", Find(form, "txtRetPDF").Text)
            Assert.Equal("Parse417 Ver 3.4.0.1 08May2013", Find(form, "TxtParsRev").Text)
        End Using
    End Sub

    <Fact>
    Public Sub ClearFields_blanks_what_a_scan_filled()
        Using form = ShownMain()
            Click(form, "btnMagTest")
            Click(form, "btnPdfTest")
            Click(form, "btnClear")

            ' Both scans ran first, so every field that either of them fills is checked for being
            ' blanked.
            For Each name In {"txtOutput", "txtRetMag", "txtRetPDF", "TxtParsRev", "TxtKeyResp"}
                Assert.Equal("", Find(form, name).Text)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub OpenPort_without_a_chosen_port_reports_it_and_stays_closed()
        ' portName is shared, so the click reads the value set here rather than one left by
        ' another test.
        frmMain.portName = Nothing
        Dim shown As String = Nothing
        Using form = ShownMain(), closer As New Timer With {.Interval = 100}
            ' Closes the message box, which waits for a click.
            AddHandler closer.Tick, Sub()
                                        ' The timer ticks on the UI thread inside the message
                                        ' box's modal loop. Any open form other than the main one
                                        ' is taken as the box, and its Text is recorded before it
                                        ' is closed.
                                        For Each box In Application.OpenForms.Cast(Of Form)().Where(Function(f) f IsNot form).ToList()
                                            shown = box.Text
                                            box.Close()
                                        Next
                                    End Sub
            ' Started before the click, because the click does not return until the box is closed.
            closer.Start()
            Click(form, "btnOpenPort")

            Assert.Equal("Port already in use", shown)
            ' The unchanged caption and the still-enabled test button show that the port was not
            ' opened.
            Assert.Equal("&Open Port", Find(form, "btnOpenPort").Text)
            Assert.True(Find(form, "btnMagTest").Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub SelectPort_OK_stores_the_port_name()
        Using form As New frmSettings()
            form.Show()
            ' A name missing from the port list can still be typed. It is checked after the form
            ' is disposed, since portName is shared.
            Find(form, "cboPort").Text = "/dev/ttyUSB7"
            Click(form, "btnOK")
        End Using

        Assert.Equal("/dev/ttyUSB7", frmMain.portName)
    End Sub

End Class
