' Stand-in for FPSControl, the frame-rate helper that MainModule's game loop uses: holds the
' loop to a fixed rate and measures the rate it reaches.
Imports System.Diagnostics

Namespace Global.FPSControl
    Public Class FPSCtrl
        Private ReadOnly fWatch As Stopwatch = Stopwatch.StartNew()
        Private ReadOnly fRate As Integer
        Private ReadOnly fSample As Integer
        Private fCount As Integer
        Private fStart As Long
        Private fFPS As Double

        ''' <summary>
        ''' pRate is the frames a second aimed at; FPS is measured over every pSample frames.
        ''' </summary>
        Public Sub New(pRate As Integer, pSample As Integer)
            fRate = pRate
            fSample = pSample
        End Sub

        ''' <summary>
        ''' Called at the start of each frame.
        ''' </summary>
        Public Sub Update()
            If fCount = fSample Then
                fFPS = fSample * 1000 / Math.Max(1, fWatch.ElapsedMilliseconds - fStart)
                fCount = 0
            End If
            If fCount = 0 Then fStart = fWatch.ElapsedMilliseconds
            fCount += 1
        End Sub

        ''' <summary>
        ''' Sleeps until this frame's time is up. A late frame does not wait, and lateness is made up
        ''' only within the current sample.
        ''' </summary>
        Public Sub Wait()
            Dim iWait = fStart + fCount * 1000 \ fRate - fWatch.ElapsedMilliseconds
            If iWait > 0 Then Threading.Thread.Sleep(CInt(iWait))
        End Sub

        Public ReadOnly Property FPS As Double
            Get
                Return fFPS
            End Get
        End Property
    End Class
End Namespace
