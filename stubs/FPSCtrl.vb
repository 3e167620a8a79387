' Replacement for the FPSControl library: holds the loop at a frame rate and measures it.

Namespace FPSControl

    Public Class FPSCtrl

        Private fFPS As Integer
        Private fFrames As Integer
        Private fWatch As Stopwatch = Stopwatch.StartNew()
        Private fStarts As New Queue(Of Double)   'フレーム開始時刻(ms)
        Private fNext As Double                     '次のフレーム終了予定(ms)

        Public Sub New(ByVal pFPS As Integer, ByVal pFrames As Integer)
            fFPS = pFPS
            fFrames = pFrames
        End Sub

        'フレーム開始
        Public Sub Update()
            fStarts.Enqueue(fWatch.Elapsed.TotalMilliseconds)
            If fStarts.Count > fFrames + 1 Then fStarts.Dequeue()
        End Sub

        ' Waits for the next frame's time, so that a frame a little late is made up by the next.
        Public Sub Wait()
            fNext = fNext + 1000 / fFPS
            Dim vWait As Double = fNext - fWatch.Elapsed.TotalMilliseconds
            If vWait < -1000 / fFPS Then fNext = fWatch.Elapsed.TotalMilliseconds   '1フレーム以上の遅れは打ち切り
            If vWait > 0 Then Threading.Thread.Sleep(CInt(vWait))
        End Sub

        '直近fFramesフレームの実測値
        Public ReadOnly Property FPS As Double
            Get
                If fStarts.Count < 2 Then Return 0
                Return (fStarts.Count - 1) * 1000 / (fStarts.Last() - fStarts.First())
            End Get
        End Property

    End Class

End Namespace
