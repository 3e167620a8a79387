' Replacement for the FPSControl library: holds the loop at a frame rate and measures it.

Namespace FPSControl

    Public Class FPSCtrl

        Private fFPS As Integer
        Private fFrames As Integer
        Private fWatch As Stopwatch = Stopwatch.StartNew()
        Private fStarts As New Queue(Of Double)   'フレーム開始時刻(ms)

        Public Sub New(ByVal pFPS As Integer, ByVal pFrames As Integer)
            fFPS = pFPS
            fFrames = pFrames
        End Sub

        'フレーム開始
        Public Sub Update()
            fStarts.Enqueue(fWatch.Elapsed.TotalMilliseconds)
            If fStarts.Count > fFrames + 1 Then fStarts.Dequeue()
        End Sub

        'フレーム終了まで待つ
        Public Sub Wait()
            Dim vWait As Double = fStarts.Last() + 1000 / fFPS - fWatch.Elapsed.TotalMilliseconds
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
