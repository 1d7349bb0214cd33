' Reads framed replies from a serial reader and fills a form with the fields that the Magstripe or
' Barcode parser pulls out of each payload. Serial data arrives on a background thread in
' port_DataReceived. There it is fed to ReaderBuffMgr, and the assembled bytes are checked against
' four frame shapes. A matching payload is copied into MagBuff or buff, and the form thread then
' runs SendMAG or SendPDF, which parse that shared buffer and copy the results into text boxes.
' The two test buttons push built-in samples through the same buffers and parse methods without
' the port.
Imports MagLibTest
Imports PdfLibTest
Imports System.IO.Ports
Imports IDParser_VB.BuffMgr


Partial Public Class frmMain


    Dim mc As Magstripe
    Dim bc As Barcode

    ''' <summary>
    ''' Shared by every instance of the form, so each constructor call adds one more DataReceived
    ''' handler to the same port.
    ''' </summary>
    Public Shared comport As New SerialPort
    Public Shared portName As String

    Dim stateP_DL As String
    Dim cityP_DL As String
    Dim addrP_DL As String
    Dim firstnameP_DL As String
    Dim lastnameP_DL As String
    Dim titleP_DL As String
    Dim midnameP_DL As String
    Dim dlP_DL As String
    Dim expP_DL As String
    Dim dobyearP_DL As String
    Dim dobMMDDP_DL As String
    Dim zipP_DL As String
    Dim HeightP_DL As String
    Dim EyeColorP_DL As String
    Dim SexP_DL As String
    Dim ClassP_DL As String
    Dim RestrictionsP_DL As String
    Dim EndorsementsP_DL As String
    Dim WeightP_DL As String
    Dim HairP_DL As String
    ''' <summary>
    ''' Starts at 315 bytes but is resized to each payload's length before SendMAG parses it.
    ''' </summary>
    Dim MagBuff As Byte() = New Byte(314) {}
    ''' <summary>
    ''' Holds the barcode payload handed to SendPDF; resized per payload like MagBuff.
    ''' </summary>
    Dim buff As Byte() = New Byte(1999) {}
    Dim Rawbuff As Byte() = New Byte(1999) {}
    Dim displaystring As String
    ''' <summary>
    ''' Positions 0 to 3 of ReaderBuffMgr.RawBytes form the header that port_DataReceived compares
    ''' against fixed byte values to pick a frame type.
    ''' </summary>
    Dim sohIndex As Integer = 0
    Dim stxIndex As Integer = 1
    Dim codeIdIndex As Integer = 2
    Dim codeTypeIndex As Integer = 3
    Dim lastReceived As Date = DateTime.Now

    Public Sub New()
        'This call is required by the designer.
        InitializeComponent()
        'Add any initialization code after InitializeComponent().
        AddHandler comport.DataReceived, AddressOf port_DataReceived
        ReaderBuffMgr.GetTimeStamp()

    End Sub
    ''' <summary>
    ''' Shared, so it can be called without a form instance. Spaces are stripped and each pair of
    ''' hex digits becomes one byte. For example, "0A FF" becomes "0AFF", whose length of 4 gives
    ''' New Byte(1), and the result is the bytes 10 and 255.
    ''' </summary>
    Public Shared Function HexStringToByteArray(ByVal s As String) As Byte()
        s = s.Replace(" ", "")
        Dim buffer As Byte() = New Byte(((s.Length / 2) - 1)) {}
        ' Steps by two, so i is always even and i / 2 converts to an exact index.
        For i As Integer = 0 To s.Length - 1 Step 2
            buffer(i / 2) = Convert.ToByte(s.Substring(i, 2), 16)
        Next
        Return buffer
    End Function 'HexStringToByteArray
    ''' <summary>
    ''' Each byte becomes two hex digits plus a trailing space, and the whole string is upper-cased
    ''' at the end. For example, byte 10 gives "a", then "0a", then "0a ", and finally "0A ". The
    ''' result therefore always ends with a space when data is non-empty.
    ''' </summary>
    Public Function ByteArrayToHexString(ByVal data As Byte()) As String
        Dim sb As New System.Text.StringBuilder(data.Length * 3)
        For Each b As Byte In data
            sb.Append(Convert.ToString(b, 16).PadLeft(2, "0"c).PadRight(3, " "c))
        Next
        Return sb.ToString().ToUpper()
    End Function 'ByteArrayToHexString
    'called by async delegate on its own thread
    Private Sub port_DataReceived(ByVal sender As Object, ByVal e As SerialDataReceivedEventArgs)
        ' Reads only what is buffered right now, so one reply can span several events;
        ' ReaderBuffMgr is given each piece along with the tick count.
        Dim bytes As Integer = comport.BytesToRead
        Dim buffer As Byte() = New Byte((bytes) - 1) {}
        comport.Read(buffer, 0, bytes)
        ReaderBuffMgr.DataBuilder(buffer, Environment.TickCount)
        lastReceived = DateTime.Now

        ' The four header tests differ in the bytes at positions 2 and 3, or at position 0, so at
        ' most one branch runs per event. A header mismatch short-circuits before RawBytes(PrevLng
        ' - 1) is read. This branch needs header bytes 1, 2, 93 and 76, plus a last byte of 4.
        If ReaderBuffMgr.RawBytes(sohIndex) = 1 AndAlso ReaderBuffMgr.RawBytes(stxIndex) = 2 AndAlso ReaderBuffMgr.RawBytes(codeIdIndex) = 93 AndAlso ReaderBuffMgr.RawBytes(codeTypeIndex) = 76 AndAlso ReaderBuffMgr.RawBytes(ReaderBuffMgr.PrevLng - 1) = 4 Then
            ' Worked example: PrevLng = 10 resizes buff to 6 and copies RawBytes(4) through
            ' RawBytes(9), so everything after the four header bytes, including the last byte,
            ' reaches the parser.
            Array.Resize(buff, ReaderBuffMgr.PrevLng - 4)
            ReaderBuffMgr.RawBytes(ReaderBuffMgr.PrevLng) = 0
            Array.Copy(ReaderBuffMgr.RawBytes, 4, buff, 0, ReaderBuffMgr.PrevLng - 4)
            ' Resetting PrevLng and count after a frame is consumed lets the next bytes start a
            ' new frame.
            ReaderBuffMgr.PrevLng = 0
            ReaderBuffMgr.count = 0
            Try
                ' Controls may only be touched on the form's thread. Invoke runs SendPDF there and
                ' blocks until it returns, and an exception thrown inside SendPDF surfaces here
                ' and ends up in the message box.
                Me.Invoke(New EventHandler(AddressOf SendPDF))
            Catch
                MessageBox.Show("Invalid Barcode")
            End Try
            ' Read only after Invoke has returned, so the parse attempt has finished before the
            ' text is taken.
            displaystring = Barcode.PDF_String
            Me.Invoke(New EventHandler(AddressOf SetText))

        End If

        ' Same frame shape as the barcode branch, except the byte at position 3 is 77; the payload
        ' goes to MagBuff and SendMAG.
        If ReaderBuffMgr.RawBytes(sohIndex) = 1 AndAlso ReaderBuffMgr.RawBytes(stxIndex) = 2 AndAlso ReaderBuffMgr.RawBytes(codeIdIndex) = 93 AndAlso ReaderBuffMgr.RawBytes(codeTypeIndex) = 77 AndAlso ReaderBuffMgr.RawBytes(ReaderBuffMgr.PrevLng - 1) = 4 Then
            Array.Resize(MagBuff, ReaderBuffMgr.PrevLng - 4)
            ReaderBuffMgr.RawBytes(ReaderBuffMgr.PrevLng) = 0
            Array.Copy(ReaderBuffMgr.RawBytes, 4, MagBuff, 0, ReaderBuffMgr.PrevLng - 4)
            ReaderBuffMgr.PrevLng = 0
            ReaderBuffMgr.count = 0
            Try
                Me.Invoke(New EventHandler(AddressOf SendMAG))
            Catch
                MessageBox.Show("Invalid Magstripe")
            End Try
            displaystring = Magstripe.track1 + Magstripe.track2 + Magstripe.track3
            Me.Invoke(New EventHandler(AddressOf SetText))

        End If
        ' A frame with header bytes 78 and 82 carries nothing to parse; the counters are reset and
        ' only a retry message is shown.
        If ReaderBuffMgr.RawBytes(sohIndex) = 1 AndAlso ReaderBuffMgr.RawBytes(stxIndex) = 2 AndAlso ReaderBuffMgr.RawBytes(codeIdIndex) = 78 AndAlso ReaderBuffMgr.RawBytes(codeTypeIndex) = 82 AndAlso ReaderBuffMgr.RawBytes(ReaderBuffMgr.PrevLng - 1) = 4 Then
            ReaderBuffMgr.PrevLng = 0
            ReaderBuffMgr.count = 0
            displaystring = vbCrLf + " Bad Barcode Read, Try Again"
            Me.Invoke(New EventHandler(AddressOf SetText))
        End If
        ' A reply consisting of a single byte 6, with nothing buffered before it, is shown as
        ' "OK!".
        If ReaderBuffMgr.RawBytes(0) = &H6 AndAlso ReaderBuffMgr.PrevLng = 1 Then
            ReaderBuffMgr.PrevLng = 0
            ReaderBuffMgr.count = 0
            displaystring = "OK!"
            Me.Invoke(New EventHandler(AddressOf SetText))
        End If

    End Sub
    ''' <summary>
    ''' Runs on the form thread through Invoke; it is the only place txtOutput is written, always
    ''' from displaystring.
    ''' </summary>
    Private Sub SetText(ByVal o As Object, ByVal e As EventArgs)
        txtOutput.Text = displaystring
    End Sub
    ''' <summary>
    ''' Lets MagBuff be loaded from a fixed sample instead of the port; btnOpenPort_Click enables
    ''' this button only while the port is closed.
    ''' </summary>
    Private Sub btnMagTest_Click(sender As Object, e As EventArgs) Handles btnMagTest.Click
        Dim sample As Byte() = HexStringToByteArray("25 4E 59 41 4C 42 41 4E 59 5E 54 4F 4B 45 4E 57 4F 52 4B 53 24 4A 4F 45 34 24 54 5E 38 33 34 20 43 4F 4E 43 48 20 53 48 45 4C 4C 20 52 44 20 20 20 20 23 39 30 31 5E 20 20 20 20 20 20 20 20 20 20 20 20 20 20 20 20 20 20 20 20 20 20 20 20 3F 3B 36 33 36 30 31 30 30 33 32 34 31 36 38 33 36 33 31 33 37 3D 30 37 30 32 31 39 38 34 39 39 30 34 30 3D 3F 25 21 20 31 32 33 34 34 30 30 30 30 20 20 45 20 42 20 20 20 20 20 20 20 20 20 20 20 20 20 31 35 30 36 20 20 20 20 20 20 20 20 20 20 20 20 20 20 20 20 20 20 20 20 20 20 20 20 20 20 20 20 20 20 20 20 20 20 20 4E 2F 26 2B 47 47 30 30 30 30 30 3F")

        ' Array.Resize keeps no stale tail from a longer previous payload, because the length now
        ' matches the sample exactly.
        Array.Resize(MagBuff, sample.Length)
        Array.Copy(sample, 0, MagBuff, 0, sample.Length)
        Try
            ' Already on the form thread here, so Invoke runs SendMAG directly; it is kept so the
            ' call matches the serial path.
            Me.Invoke(New EventHandler(AddressOf SendMAG))
        Catch
            MessageBox.Show("Invalid Magstripe")
        End Try
        displaystring = Magstripe.track1 + Magstripe.track2 + Magstripe.track3
        Me.Invoke(New EventHandler(AddressOf SetText))
    End Sub
    ''' <summary>
    ''' The barcode counterpart of btnMagTest_Click, feeding its sample through buff and SendPDF.
    ''' </summary>
    Private Sub btnPdfTest_Click(sender As Object, e As EventArgs) Handles btnPdfTest.Click
        Dim sample As Byte() = HexStringToByteArray("40 0A 1C 0D 41 41 4D 56 41 33 36 30 30 31 30 30 31 44 4C 30 30 31 32 33 34 35 36 44 4C 0A 44 41 41 54 4F 4B 45 4E 57 4F 52 4B 53 40 54 4F 4D 40 54 20 20 20 20 20 20 20 20 20 20 20 20 20 20 20 0A 44 41 47 34 34 20 45 20 39 39 54 48 20 53 54 20 41 50 54 20 39 30 31 0A 44 41 49 4E 45 57 20 59 4F 52 4B 20 20 20 20 20 20 20 0A 44 41 4A 4E 59 0A 44 41 4B 31 30 31 32 38 20 20 20 20 20 20 0A 44 41 51 33 36 32 38 33 32 35 31 32 20 20 20 20 20 20 20 20 20 20 20 20 20 20 20 20 0A 20 44 42 42 31 39 38 37 30 38 30 32 0A 44 42 44 32 30 30 30 31 30 30 34 0A 44 42 41 32 30 31 33 30 35 30 37 0A 44 41 52 44 4D 20 20 0A 44 41 53 20 20 20 20 20 20 20 20 20 20 0A 44 41 54 20 20 20 20 20 20 0A 44 42 43 4D 0A 44 41 55 36 30 32 0A 44 41 59 42 52 20 0A 44 42 4B 20 20 20 20 20 20 20 20 20 0A 44 42 48 20 20 20 20 20 20 20 20 20 20 0D")
        Array.Resize(buff, sample.Length)
        Array.Copy(sample, buff, sample.Length)
        Try
            Me.Invoke(New EventHandler(AddressOf SendPDF))
        Catch
            MessageBox.Show("Invalid Barcode")
        End Try
        displaystring = Barcode.PDF_String
        Me.Invoke(New EventHandler(AddressOf SetText))
    End Sub
    Private Sub btnClear_Click(sender As Object, e As EventArgs) Handles btnClear.Click
        txtFirst.Text = ""
        txtLast.Text = ""
        txtMid.Text = ""
        txtTitle.Text = ""
        txtID.Text = ""
        txtState.Text = ""
        txtCity.Text = ""
        txtAddress.Text = ""
        txtEXP.Text = ""
        txtZip.Text = ""
        txtClass.Text = ""
        txtRestriction.Text = ""
        txtEndorseMent.Text = ""
        txtSEX.Text = ""
        txtHeight.Text = ""
        txtWeight.Text = ""
        txtHair.Text = ""
        txtEye.Text = ""
        txtDobMMDD.Text = ""
        txtDobYear.Text = ""
        txtCountry.Text = ""
        txtRace.Text = ""
        txtDBD.Text = ""
        txtAddr2.Text = ""
        txtRetMag.Text = ""
        txtRetPDF.Text = ""
        TxtKeyResp.Text = ""
        TxtParsRev.Text = ""
        ' Emptying displaystring and calling SetText also clears txtOutput, which the list above
        ' does not touch.
        displaystring = ""
        Me.Invoke(New EventHandler(AddressOf SetText))
    End Sub
    ''' <summary>
    ''' Parses MagBuff and shows the result. If Magstripe cannot be constructed, it returns before
    ''' any box changes, so the form keeps the previous read's values.
    ''' </summary>
    Private Sub SendMAG(sender As Object, e As EventArgs)
        Dim retMAG As Integer = 0

        Try
            mc = New Magstripe()
        Catch exp As Exception
            MessageBox.Show(exp.Message, "Error loading MagLib")
            Return
        End Try

        ' The return code is shown as it comes back in txtRetMag; the parsed values are then read
        ' from Magstripe's shared members rather than from mc.
        retMAG = mc.ParseDL(MagBuff)
        stateP_DL = Magstripe.stateP_DL
        cityP_DL = Magstripe.cityP_DL
        addrP_DL = Magstripe.addrP_DL
        firstnameP_DL = Magstripe.firstnameP_DL
        lastnameP_DL = Magstripe.lastnameP_DL
        midnameP_DL = Magstripe.midnameP_DL
        titleP_DL = Magstripe.titleP_DL
        dlP_DL = Magstripe.dlP_DL
        expP_DL = Magstripe.expP_DL
        dobyearP_DL = Magstripe.dobyearP_DL
        dobMMDDP_DL = Magstripe.dobMMDDP_DL
        zipP_DL = Magstripe.zipP_DL
        ClassP_DL = Magstripe.ClassP_DL
        RestrictionsP_DL = Magstripe.RestrictionsP_DL
        EndorsementsP_DL = Magstripe.EndorsementsP_DL
        SexP_DL = Magstripe.SexP_DL
        HeightP_DL = Magstripe.HeightP_DL
        WeightP_DL = Magstripe.WeightP_DL
        HairP_DL = Magstripe.HairP_DL
        EyeColorP_DL = Magstripe.EyeP_DL

        txtFirst.Text = firstnameP_DL
        txtLast.Text = lastnameP_DL
        txtMid.Text = midnameP_DL
        txtTitle.Text = titleP_DL
        txtID.Text = dlP_DL
        txtState.Text = stateP_DL
        txtCity.Text = cityP_DL
        txtAddress.Text = addrP_DL
        txtEXP.Text = expP_DL
        txtZip.Text = zipP_DL
        txtClass.Text = ClassP_DL
        txtRestriction.Text = RestrictionsP_DL
        txtEndorseMent.Text = EndorsementsP_DL
        txtSEX.Text = SexP_DL
        txtHeight.Text = HeightP_DL
        txtWeight.Text = WeightP_DL
        txtHair.Text = HairP_DL
        txtEye.Text = EyeColorP_DL
        txtDobMMDD.Text = dobMMDDP_DL
        txtDobYear.Text = dobyearP_DL
        txtRetMag.Text = retMAG.ToString()
        TxtParsRev.Text = Magstripe.Version
        TxtKeyResp.Text = CStr(Magstripe.KeyResponse)

        ' The magstripe path has no source for these four boxes, so they are blanked rather than
        ' left showing a previous barcode read.
        txtCountry.Text = ""
        txtRace.Text = ""
        txtDBD.Text = ""
        txtAddr2.Text = ""

    End Sub
    ''' <summary>
    ''' Mirrors SendMAG for buff and Barcode.Parse417, and additionally fills the four boxes that
    ''' SendMAG blanks.
    ''' </summary>
    Private Sub SendPDF(sender As Object, e As EventArgs)
        ' Starts at -1, but is only displayed after Parse417 has overwritten it.
        Dim ret As Integer = -1

        Try
            bc = New Barcode()
        Catch exp As Exception
            MessageBox.Show(exp.Message, "Error loading PdfLib")
            Return
        End Try

        ret = bc.Parse417(buff)
        stateP_DL = Barcode.State_DL
        cityP_DL = Barcode.City_DL
        addrP_DL = Barcode.Addr_DL
        firstnameP_DL = Barcode.First_DL
        lastnameP_DL = Barcode.Last_DL
        midnameP_DL = Barcode.Mid_DL
        titleP_DL = Barcode.Title_DL
        dlP_DL = Barcode.Dl_DL
        expP_DL = Barcode.Exp_DL
        dobyearP_DL = Barcode.DobYear_DL
        dobMMDDP_DL = Barcode.DobMMDD_DL
        zipP_DL = Barcode.Zip_DL
        HeightP_DL = Barcode.Height_DL
        EyeColorP_DL = Barcode.Eye_DL
        SexP_DL = Barcode.Sex_DL
        ClassP_DL = Barcode.Class_DL
        RestrictionsP_DL = Barcode.Rest_DL
        EndorsementsP_DL = Barcode.Endr_DL
        WeightP_DL = Barcode.Wt_DL
        HairP_DL = Barcode.Hair_DL

        txtFirst.Text = firstnameP_DL
        txtLast.Text = lastnameP_DL
        txtMid.Text = midnameP_DL
        txtAddress.Text = addrP_DL
        txtCity.Text = cityP_DL
        txtState.Text = stateP_DL
        txtZip.Text = zipP_DL
        txtID.Text = dlP_DL
        txtSEX.Text = SexP_DL
        txtEXP.Text = expP_DL
        txtTitle.Text = titleP_DL
        txtEye.Text = EyeColorP_DL
        txtHeight.Text = HeightP_DL
        txtDobMMDD.Text = dobMMDDP_DL
        txtDobYear.Text = dobyearP_DL
        txtClass.Text = ClassP_DL
        txtRestriction.Text = RestrictionsP_DL
        txtEndorseMent.Text = EndorsementsP_DL
        txtWeight.Text = WeightP_DL
        txtHair.Text = HairP_DL
        txtRetPDF.Text = ret.ToString()
        TxtParsRev.Text = Barcode.Version
        TxtKeyResp.Text = CStr(Barcode.KeyResponse)
        txtAddr2.Text = Barcode.Addr2_DL
        txtCountry.Text = Barcode.Country_DL
        txtRace.Text = Barcode.Race_DL
        txtDBD.Text = Barcode.DocIssDate_DL

    End Sub
    Private Sub btnPort_Click(sender As Object, e As EventArgs) Handles btnPort.Click
        ' ShowDialog blocks until the settings form closes, so nothing else on this form runs
        ' while it is open.
        Dim frmset As New frmSettings
        frmset.ShowDialog()
    End Sub
    ''' <summary>
    ''' Toggles the port: an open port is closed, and a closed one is configured for 9600 baud, 8
    ''' data bits, 1 stop bit and no parity, then opened on the shared portName.
    ''' </summary>
    Private Sub btnOpenPort_Click(sender As Object, e As EventArgs) Handles btnOpenPort.Click
        If (comport.IsOpen) Then
            comport.Close()
        Else
            comport.BaudRate = 9600
            comport.DataBits = 8
            comport.StopBits = StopBits.One
            comport.Parity = Parity.None
            ' A port that is not chosen yet fails here and is reported like a failed Open.
            Try
                comport.PortName = portName
                comport.Open()
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Port already in use")
            End Try
        End If
        ' Checked again after the attempt, so a failed Open leaves the caption at "Open Port" and
        ' the test buttons enabled. The test buttons are disabled while the port is open, so
        ' sample data and live reads never share the buffers.
        If (comport.IsOpen) Then
            btnOpenPort.Text = "&Close Port"
            btnMagTest.Enabled = False
            btnPdfTest.Enabled = False
        Else
            btnOpenPort.Text = "&Open Port"
            btnMagTest.Enabled = True
            btnPdfTest.Enabled = True
        End If

    End Sub
    ''' <summary>
    ''' Writes a fixed command only when the port is open and otherwise does nothing; any reply
    ''' comes back through port_DataReceived.
    ''' </summary>
    Private Sub btnTest2_Click(sender As Object, e As EventArgs) Handles btnTest2.Click
        If (comport.IsOpen) Then
            Dim command As Byte() = HexStringToByteArray("01 3C 54 58 50 49 4E 47 3A 3E 04")
            comport.Write(command, 0, command.Length)
        End If
    End Sub
    ''' <summary>
    ''' Writes a longer fixed command under the same open-port guard as btnTest2_Click.
    ''' </summary>
    Private Sub btnProgram_Click(sender As Object, e As EventArgs) Handles btnProgram.Click
        If (comport.IsOpen) Then
            Dim command As Byte() = HexStringToByteArray("01 3C 4E 4F 52 45 41 44 3D 31 3E 3C 50 52 45 43 49 44 3D 31 3E 3C 50 52 45 46 49 58 3D 5B 53 4F 48 5D 5B 53 54 58 5D 3E 3C 53 55 46 46 49 58 3D 5B 45 54 58 5D 5B 45 4F 54 5D 3E 3C 53 45 52 49 41 4C 3A 3E 04")
            comport.Write(command, 0, command.Length)
        End If
    End Sub
End Class
