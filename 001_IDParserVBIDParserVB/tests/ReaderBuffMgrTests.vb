''' <summary>
''' Feeds DataBuilder two chunks with made-up ticks instead of real arrival times. With the chunks
''' 100 ms apart, they join into seven bytes. With them 1100 ms apart, which is over the 1000 ms
''' gap, the second chunk restarts the frame, and only its two bytes remain.
''' </summary>
Public Class ReaderBuffMgrTests

    ' SOH STX ]M, the data, EOT
    Private Shared ReadOnly Head As Byte() = {1, 2, 93, 77, 65}
    Private Shared ReadOnly Tail As Byte() = {66, 4}

    <Fact>
    Public Sub DataBuilder_joins_the_chunks_of_one_frame()
        ' As the form does after each frame.
        ReaderBuffMgr.count = 0
        Dim tick = Environment.TickCount
        ReaderBuffMgr.DataBuilder(Head, tick + 5000)
        ReaderBuffMgr.DataBuilder(Tail, tick + 5100)

        Assert.Equal(7, ReaderBuffMgr.PrevLng)
        Assert.Equal(New Byte() {1, 2, 93, 77, 65, 66, 4}, ReaderBuffMgr.RawBytes.Take(7).ToArray())
    End Sub

    <Fact>
    Public Sub DataBuilder_starts_a_new_frame_after_a_long_gap()
        Dim tick = Environment.TickCount
        ReaderBuffMgr.DataBuilder(Head, tick + 5000)
        ReaderBuffMgr.DataBuilder(Tail, tick + 6100)

        Assert.Equal(2, ReaderBuffMgr.PrevLng)
        Assert.Equal(New Byte() {66, 4}, ReaderBuffMgr.RawBytes.Take(2).ToArray())
    End Sub

End Class
