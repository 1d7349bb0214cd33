Namespace Global.IDParser_VB.BuffMgr

    ''' <summary>
    ''' Builds one scanner frame from the chunks that the serial port hands on. frmMain reads the
    ''' frame in RawBytes(0 To PrevLng - 1) and resets PrevLng and count once it has handled it.
    ''' </summary>
    Public Class ReaderBuffMgr

        ' Room for a 2000-byte frame, plus the zero that the form writes after it.
        Public Shared RawBytes As Byte() = New Byte(2000) {}
        Public Shared PrevLng As Integer = 0
        ' The write position of the next chunk.
        Public Shared count As Integer = 0
        Shared LastTick As Integer

        ' A chunk that comes more than this many milliseconds after the one before starts a frame.
        Const FrameGap As Integer = 1000

        Public Shared Sub GetTimeStamp()
            LastTick = Environment.TickCount
        End Sub

        Public Shared Sub DataBuilder(ByVal chunk As Byte(), ByVal tick As Integer)
            ' Long arithmetic keeps the wrap of TickCount from overflowing. A frame that would
            ' outgrow the form's 2000-byte buffers is dropped as well.
            If CLng(tick) - LastTick > FrameGap OrElse count + chunk.Length > 2000 Then
                count = 0
            End If
            LastTick = tick
            Array.Copy(chunk, 0, RawBytes, count, chunk.Length)
            count += chunk.Length
            PrevLng = count
        End Sub

    End Class

End Namespace
