' Stand-in for the DX Library (renderer, sound device and input device): one 640x480 Windows
' Forms window with a back buffer, keyboard input read as pad 1, and sounds that play nothing.

Imports System.Drawing.Imaging

Namespace DxLibDLL

    Public Class DX

        Public Const DX_SCREEN_BACK As Integer = -2
        Public Const DX_BLENDMODE_NOBLEND As Integer = 0
        Public Const DX_PLAYTYPE_BACK As Integer = 1
        Public Const DX_PLAYTYPE_LOOP As Integer = 3
        Public Const DX_INPUT_KEY_PAD1 As Integer = 1
        ''' <summary>
        ''' These are Windows Forms key codes, which CheckHitKey looks up in HeldKeys; DX Library
        ''' uses its own key codes for KEY_INPUT_ constants.
        ''' </summary>
        Public Const KEY_INPUT_RETURN As Integer = Keys.Return
        Public Const KEY_INPUT_ESCAPE As Integer = Keys.Escape

        Public Const PAD_INPUT_DOWN As Integer = 1
        Public Const PAD_INPUT_LEFT As Integer = 2
        Public Const PAD_INPUT_RIGHT As Integer = 4
        Public Const PAD_INPUT_UP As Integer = 8
        Public Const PAD_INPUT_1 As Integer = 16
        Public Const PAD_INPUT_10 As Integer = 8192

        ''' <summary>
        ''' Keys held in the window; emptied when it loses the focus.
        ''' </summary>
        Public Shared ReadOnly HeldKeys As New HashSet(Of Keys)

        Private Shared fWindow As Form
        Private Shared fClosed As Boolean
        Private Shared fTitle As String = ""
        Private Shared fBack As Bitmap
        Private Shared fGraphics As Graphics
        Private Shared fBright As Single = 1
        Private Shared fFont As New Font(FontFamily.GenericMonospace, 16, GraphicsUnit.Pixel)
        Private Shared fGraphs As New List(Of Bitmap)
        Private Shared fSounds As New List(Of String)
        Private Shared fPlaying As New HashSet(Of Integer)
        Private Shared fVolumes As New Dictionary(Of Integer, Integer)
        Private Shared fRandom As New Random()

        'パッド1: 上下左右, Z X C A S D Q W(ボタン1〜8), Esc(ボタン9), Space(ボタン10)
        Private Shared ReadOnly fPadKeys() As Keys = {Keys.Down, Keys.Left, Keys.Right, Keys.Up,
            Keys.Z, Keys.X, Keys.C, Keys.A, Keys.S, Keys.D, Keys.Q, Keys.W, Keys.Escape, Keys.Space}

        ''' <summary>
        ''' Does nothing in this stub: the window is always a 640x480 window, whereas DX Library
        ''' switches between window and full-screen mode.
        ''' </summary>
        Public Shared Function ChangeWindowMode(ByVal pFlag As Integer) As Integer
            Return 0
        End Function

        Public Shared Function SetWindowText(ByVal pText As String) As Integer
            fTitle = pText
            If fWindow IsNot Nothing Then fWindow.Text = pText
            Return 0
        End Function

        Public Shared Function DxLib_Init() As Integer
            fBack = New Bitmap(640, 480)
            fGraphics = Graphics.FromImage(fBack)
            fWindow = New Form With {.Text = fTitle, .ClientSize = New Size(640, 480),
                .FormBorderStyle = FormBorderStyle.FixedSingle, .MaximizeBox = False, .KeyPreview = True}
            AddHandler fWindow.KeyDown, Sub(s, e) HeldKeys.Add(e.KeyCode)
            AddHandler fWindow.KeyUp, Sub(s, e) HeldKeys.Remove(e.KeyCode)
            AddHandler fWindow.LostFocus, Sub(s, e) HeldKeys.Clear()
            ' Takes the focus back when a modal dialog closes.
            AddHandler fWindow.EnabledChanged, Sub(s, e) If fWindow.Enabled Then fWindow.Focus()
            AddHandler fWindow.FormClosed, Sub(s, e) fClosed = True
            AddHandler fWindow.Paint, Sub(s, e) e.Graphics.DrawImageUnscaled(fBack, 0, 0)
            fClosed = False
            fWindow.Show()
            Return 0
        End Function

        Public Shared Function DxLib_End() As Integer
            fWindow.Close()
            Return 0
        End Function

        ''' <summary>
        ''' The argument is ignored and all drawing goes to the one back bitmap, where DX Library
        ''' selects the screen to draw on.
        ''' </summary>
        Public Shared Function SetDrawScreen(ByVal pScreen As Integer) As Integer
            Return 0
        End Function

        Public Shared Function ClearDrawScreen() As Integer
            fGraphics.Clear(Color.Black)
            Return 0
        End Function

        Public Shared Function ScreenFlip() As Integer
            Using g As Graphics = fWindow.CreateGraphics()
                g.DrawImageUnscaled(fBack, 0, 0)
            End Using
            Return 0
        End Function

        Public Shared Function ProcessMessage() As Integer
            Application.DoEvents()
            Return If(fClosed, -1, 0)
        End Function

        Public Shared Function LoadGraph(ByVal pFile As String) As Integer
            If Not IO.File.Exists(LocalPath(pFile)) Then Return -1
            fGraphs.Add(New Bitmap(LocalPath(pFile)))
            Return fGraphs.Count - 1
        End Function

        '行ごとにpAll個に切り分ける
        Public Shared Function LoadDivGraph(ByVal pFile As String, ByVal pAll As Integer, ByVal pXNum As Integer, ByVal pYNum As Integer,
                                            ByVal pXSize As Integer, ByVal pYSize As Integer, ByVal pHandles() As Integer) As Integer
            Dim vSheet As Integer = LoadGraph(pFile)
            If vSheet = -1 Then Return -1
            For i = 0 To pAll - 1
                Dim vRect As New Rectangle((i Mod pXNum) * pXSize, (i \ pXNum) * pYSize, pXSize, pYSize)
                fGraphs.Add(fGraphs(vSheet).Clone(vRect, PixelFormat.Format32bppArgb))
                pHandles(i) = fGraphs.Count - 1
            Next
            Return 0
        End Function

        Public Shared Function GetGraphSize(ByVal pHandle As Integer, ByRef pW As Integer, ByRef pH As Integer) As Integer
            If pHandle < 0 OrElse pHandle >= fGraphs.Count Then Return -1
            pW = fGraphs(pHandle).Width
            pH = fGraphs(pHandle).Height
            Return 0
        End Function

        Public Shared Function DrawGraph(ByVal pX As Integer, ByVal pY As Integer, ByVal pHandle As Integer, ByVal pTrans As Integer) As Integer
            Return DrawPoints(pHandle, pTrans, pX, pY, False)
        End Function

        '左右反転
        Public Shared Function DrawTurnGraph(ByVal pX As Integer, ByVal pY As Integer, ByVal pHandle As Integer, ByVal pTrans As Integer) As Integer
            Return DrawPoints(pHandle, pTrans, pX, pY, True)
        End Function

        Public Shared Function SetDrawBright(ByVal pR As Integer, ByVal pG As Integer, ByVal pB As Integer) As Integer
            ' The three channels are averaged into one brightness, so unequal values tint nothing
            ' here, unlike DX Library, which sets each channel apart.
            fBright = (pR + pG + pB) / 3 / 255
            Return 0
        End Function

        Public Shared Function GetColor(ByVal pR As Integer, ByVal pG As Integer, ByVal pB As Integer) As UInteger
            Return CUInt(pR << 16 Or pG << 8 Or pB)
        End Function

        Public Shared Function DrawString(ByVal pX As Integer, ByVal pY As Integer, ByVal pText As String, ByVal pColor As UInteger) As Integer
            Using oBrush As New SolidBrush(Color.FromArgb((pColor >> 16 And 255) * fBright, (pColor >> 8 And 255) * fBright, (pColor And 255) * fBright))
                fGraphics.DrawString(pText, fFont, oBrush, pX, pY)
            End Using
            Return 0
        End Function

        Public Shared Function GetStringLength(ByVal pText As String) As Integer
            Return pText.Length
        End Function

        Public Shared Function GetDrawStringWidth(ByVal pText As String, ByVal pLength As Integer) As Integer
            Return CInt(fGraphics.MeasureString(pText.Substring(0, pLength), fFont).Width)
        End Function

        '0〜pMax(両端含む)
        Public Shared Function GetRand(ByVal pMax As Integer) As Integer
            Return fRandom.Next(pMax + 1)
        End Function

        Public Shared Function CheckHitKey(ByVal pKey As Integer) As Integer
            Return If(HeldKeys.Contains(CType(pKey, Keys)), 1, 0)
        End Function

        ''' <summary>
        ''' pInputType is ignored and only the keyboard is read, whereas DX Library's
        ''' DX_INPUT_KEY_PAD1 also reads joypad 1. Bit i is set when key i of fPadKeys is held.
        ''' </summary>
        Public Shared Function GetJoypadInputState(ByVal pInputType As Integer) As Integer
            Dim vState As Integer = 0
            For i = 0 To fPadKeys.Length - 1
                If HeldKeys.Contains(fPadKeys(i)) Then vState = vState Or (1 << i)
            Next
            Return vState
        End Function

        '音は鳴らさず状態だけ持つ
        Public Shared Function LoadSoundMem(ByVal pFile As String) As Integer
            If Not IO.File.Exists(LocalPath(pFile)) Then Return -1
            fSounds.Add(LocalPath(pFile))
            Return fSounds.Count - 1
        End Function

        Public Shared Function PlaySoundMem(ByVal pHandle As Integer, ByVal pPlayType As Integer) As Integer
            fPlaying.Add(pHandle)
            Return 0
        End Function

        Public Shared Function StopSoundMem(ByVal pHandle As Integer) As Integer
            fPlaying.Remove(pHandle)
            Return 0
        End Function

        Public Shared Function ChangeVolumeSoundMem(ByVal pVolume As Integer, ByVal pHandle As Integer) As Integer
            fVolumes(pHandle) = pVolume
            Return 0
        End Function

        Private Shared Function LocalPath(ByVal pFile As String) As String
            Return pFile.Replace("\"c, IO.Path.DirectorySeparatorChar)
        End Function

        '黒(透過色)抜き・明るさを付けて描画
        Private Shared Function DrawPoints(ByVal pHandle As Integer, ByVal pTrans As Integer, ByVal pX As Integer, ByVal pY As Integer, ByVal pTurn As Boolean) As Integer
            If pHandle < 0 OrElse pHandle >= fGraphs.Count Then Return -1
            Dim oGraph As Bitmap = fGraphs(pHandle)
            Dim vLeft As Integer = If(pTurn, pX + oGraph.Width, pX)
            Dim vRight As Integer = If(pTurn, pX, pX + oGraph.Width)
            Dim vPoints() As Point = {New Point(vLeft, pY), New Point(vRight, pY), New Point(vLeft, pY + oGraph.Height)}
            Using oAttr As New ImageAttributes()
                If pTrans = 1 Then oAttr.SetColorKey(Color.Black, Color.Black)
                oAttr.SetColorMatrix(New ColorMatrix With {.Matrix00 = fBright, .Matrix11 = fBright, .Matrix22 = fBright})
                fGraphics.DrawImage(oGraph, vPoints, New Rectangle(0, 0, oGraph.Width, oGraph.Height), GraphicsUnit.Pixel, oAttr)
            End Using
            Return 0
        End Function

    End Class

End Namespace
