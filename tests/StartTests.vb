Imports System.IO

''' <summary>
''' Tests the start-up window, the config dialog and the title-screen keys. Starting Form1 loads
''' SINRYO.INI from the application folder into the shared oConfig, or falls back to defaults when
''' the file is missing. The config dialog is modal, so OnDialog schedules the clicks inside it
''' before the call that opens it. Tests that touch the INI delete it before and after, so no state
''' leaks between them.
''' </summary>
Public Class StartTests
    Inherits GameTest

    Private ReadOnly sIni As String = Path.Combine(Application.StartupPath, "SINRYO.INI")

    ''' <summary>
    ''' Runs pAction once the modal dialog that the next call opens is shown.
    ''' </summary>
    Private Shared Sub OnDialog(pAction As Action)
        ' A WinForms timer ticks through the message loop that the modal dialog keeps pumping, so
        ' pAction runs while the dialog is open. Stopping the timer first makes it fire only once.
        Dim oTimer As New Timer With {.Interval = 200}
        AddHandler oTimer.Tick, Sub()
                                    oTimer.Stop()
                                    pAction()
                                End Sub
        oTimer.Start()
    End Sub

    Private Shared Function StartUp() As Form1
        Dim f As New Form1
        f.Show()
        Return f
    End Function

    <Fact>
    Public Sub StartReadsIniOrKeepsDefaults()
        File.Delete(sIni)
        ' The 5s are set so that the test can see start-up replace them with the defaults when no
        ' INI exists.
        oConfig = New Config With {.ShotButton = 5, .MisoButton = 5}
        Using StartUp()
            Assert.Equal(New Config With {.showFPS = True, .ShotButton = 0, .MisoButton = 1}, oConfig)
        End Using

        ' The keys are read from the CONFIG section: ShowFPS=0 turns the readout off, and SHOTBTN
        ' and MISSILEBTN give the button numbers.
        File.WriteAllText(sIni, "[CONFIG]" & vbLf & "ShowFPS=0" & vbLf & "SHOTBTN=3" & vbLf & "MISSILEBTN=7" & vbLf)
        Using StartUp()
            Assert.Equal(New Config With {.showFPS = False, .ShotButton = 3, .MisoButton = 7}, oConfig)
        End Using
        File.Delete(sIni)
    End Sub

    <Fact>
    Public Sub ConfigOkStoresChoiceCancelChangesNothing()
        File.Delete(sIni)
        Using oStart = StartUp()
            Dim iShown() As Integer = {}
            ' Cancel runs first and OK second, with the same edits each time.
            For Each bOK In {False, True}
                OnDialog(Sub()
                             Dim f = Application.OpenForms.OfType(Of frmConfig)().Single(Function(o) o.Visible)
                             ' CInt(True) is -1 in Visual Basic, which is why the expected array
                             ' holds -1 for a checked box.
                             iShown = {f.cboShot.SelectedIndex, f.cboMiso.SelectedIndex, CInt(f.chkShowFPS.Checked)}
                             f.cboShot.SelectedIndex = 6
                             f.cboMiso.SelectedIndex = 2
                             f.chkShowFPS.Checked = False
                             If bOK Then f.btnOK.PerformClick() Else f.btnCancel.PerformClick()
                         End Sub)
                ' This returns only after the dialog that OnDialog closed has gone.
                oStart.btnConfig.PerformClick()
                ' The dialog shows the stored values each time, the cancelled choice too.
                Assert.Equal({0, 1, -1}, iShown)
                ' The INI is written only when OK is clicked.
                Assert.Equal(bOK, File.Exists(sIni))
            Next
            Assert.Equal(New Config With {.showFPS = False, .ShotButton = 6, .MisoButton = 2}, oConfig)
        End Using

        ' Resetting oConfig proves that the next start-up reloads the choice from the file that OK
        ' wrote.
        oConfig = New Config
        Using StartUp()
            Assert.Equal(New Config With {.showFPS = False, .ShotButton = 6, .MisoButton = 2}, oConfig)
        End Using
        File.Delete(sIni)
    End Sub

    <Fact>
    Public Sub TitleStartBeginsGameAndEnterOpensConfig()
        Func = FUNC_TITLE
        Hold(Keys.Space)
        Title()
        Assert.Equal(FUNC_GAMEINIT, Func)

        ' Start held on from before does not begin another.
        Func = FUNC_TITLE
        Hold(Keys.Space)
        Title()
        Assert.Equal(FUNC_TITLE, Func)

        Dim bShown As Boolean
        OnDialog(Sub()
                     Dim f = Application.OpenForms.OfType(Of frmConfig)().Single(Function(o) o.Visible)
                     bShown = True
                     f.btnCancel.PerformClick()
                 End Sub)
        ' Enter on the title opens the config dialog, and OnDialog cancels it so that Title can
        ' return.
        Hold(Keys.Return)
        Title()
        Assert.True(bShown)
    End Sub

    <Fact>
    Public Sub EscOrClosingTheWindowQuits()
        Hold()
        Assert.Equal(DX.FALSE, CheckQuit())
        Hold(Keys.Escape)
        Assert.Equal(DX.TRUE, CheckQuit())

        Hold()
        ' With no key held, closing the SINRYO window alone makes CheckQuit report a quit.
        Application.OpenForms.Cast(Of Form)().Single(Function(f) f.Text = "SINRYO").Close()
        Assert.Equal(DX.TRUE, CheckQuit())
    End Sub
End Class
