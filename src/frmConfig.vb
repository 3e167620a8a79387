''' <summary>
''' Settings dialog for oConfig: on load it fills both combos with the same eight button labels and
''' selects the entries whose values match the stored shot and turn buttons. aButtonStr and
''' aButtonVal are parallel arrays, so combo index i stands for aButtonVal(i), one bit from 16 up to
''' 2048. OK writes the checkbox and combo choices into oConfig and saves them with IniSave; Cancel
''' closes without changing anything.
''' </summary>
Public Class frmConfig
    Private aButtonStr(7) As String
    Private aButtonVal(7) As Integer
    Private Sub frmConfig_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Init must run before SetItems, because ValueToIndex reads aButtonVal.
        Init()
        SetItems()
    End Sub
    Public Sub Init()
        aButtonStr(0) = "ボタン1/Zキー"
        aButtonStr(1) = "ボタン2/Xキー"
        aButtonStr(2) = "ボタン3/Cキー"
        aButtonStr(3) = "ボタン4/Aキー"
        aButtonStr(4) = "ボタン5/Sキー"
        aButtonStr(5) = "ボタン6/Dキー"
        aButtonStr(6) = "ボタン7/Qキー"
        aButtonStr(7) = "ボタン8/Wキー"
        aButtonVal(0) = 16
        aButtonVal(1) = 32
        aButtonVal(2) = 64
        aButtonVal(3) = 128
        aButtonVal(4) = 256
        aButtonVal(5) = 512
        aButtonVal(6) = 1024
        aButtonVal(7) = 2048
    End Sub
    Public Sub SetItems()
        Me.chkShowFPS.Checked = IntToBoolean(oConfig.ShowFPS)
        ' The combos are filled before their indexes are set, since setting a nonnegative
        ' SelectedIndex on an empty list throws.
        SetCombo()
        ' A stored value that matches none of the eight entries gives -1, which leaves the combo
        ' unselected.
        Me.cboShot.SelectedIndex = ValueToIndex(oConfig.ShotButton)
        Me.cboTurn.SelectedIndex = ValueToIndex(oConfig.TurnButton)
    End Sub
    Public Sub SetCombo()
        Me.cboShot.Items.Clear()
        For i = 0 To 7
            Me.cboShot.Items.Add(aButtonStr(i))
        Next i
        Me.cboTurn.Items.Clear()
        For i = 0 To 7
            Me.cboTurn.Items.Add(aButtonStr(i))
        Next i
    End Sub
    Public Function BooleanToInt(pTF As Boolean) As Integer
        If pTF Then
            Return DTRUE
        End If
        Return DFALSE
    End Function
    Public Function IntToBoolean(pTF As Integer) As Boolean
        ' Any value other than DTRUE, including DFALSE, maps to False.
        If pTF = DTRUE Then
            Return True
        End If
        Return False
    End Function
    Public Function ValueToIndex(pVal As Integer) As Integer
        Dim vRet As Integer = -1
        ' Returns the first matching index, e.g. 64 gives 2.
        For i = 0 To 7
            If aButtonVal(i) = pVal Then
                vRet = i
                Exit For
            End If
        Next i
        Return vRet
    End Function
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        With oConfig
            .ShowFPS = BooleanToInt(Me.chkShowFPS.Checked)
            ' A combo left with no selection (-1) keeps the stored value.
            If Me.cboShot.SelectedIndex <> -1 Then .ShotButton = aButtonVal(Me.cboShot.SelectedIndex)
            If Me.cboTurn.SelectedIndex <> -1 Then .TurnButton = aButtonVal(Me.cboTurn.SelectedIndex)
        End With
        ' Settings are saved to the ini file at once, before the dialog closes.
        IniSave()
        Me.Close()
    End Sub
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
End Class
