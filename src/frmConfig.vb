''' <summary>
''' Dialog for editing oConfig. On load it fills both combo boxes with the same eight button labels
''' and shows the current settings. OK copies the choices back into oConfig and saves them with
''' WriteIni, while Cancel closes without changing anything.
''' </summary>
Public Class frmConfig
    Dim sPadStr() As String = {"ボタン1/Zキー", "ボタン2/Xキー", "ボタン3/Cキー", "ボタン4/Aキー",
                               "ボタン5/Sキー", "ボタン6/Dキー", "ボタン7/Qキー", "ボタン8/Wキー"}

    Private Sub frmConfig_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'コンボボックスの項目追加
        ComboSet()

        '保存されているコンフィグに合わせて表示を変える
        chkShowFPS.Checked = oConfig.showFPS
        ' Combo indexes map directly to button numbers 0 to 7, so ComboSet must run before these
        ' assignments or the index would be out of range.
        cboShot.SelectedIndex = oConfig.ShotButton
        cboMiso.SelectedIndex = oConfig.MisoButton

    End Sub

    Public Sub ComboSet()
        cboShot.Items.Clear()
        cboMiso.Items.Clear()
        For i = 0 To sPadStr.Length - 1
            cboShot.Items.Add(sPadStr(i))
            cboMiso.Items.Add(sPadStr(i))
        Next
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        With oConfig
            .showFPS = chkShowFPS.Checked
            .ShotButton = cboShot.SelectedIndex
            .MisoButton = cboMiso.SelectedIndex

        End With
        WriteIni()
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
End Class
