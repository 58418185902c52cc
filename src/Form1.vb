' Runs a two-channel capture device through DSOSDK_Class and plots what it returns. Init turns on
' the SDK, then a single or repeating capture starts Timer1, which polls until data is ready. When
' data is ready, GetData reads the samples, volts/div values and probe factors into form fields
' and invalidates the form. Form1_Paint then draws a dashed grid over picWaveform and one trace
' per channel from those same fields. fDataReady keeps Paint from drawing traces before the first
' successful read.
Imports System.Drawing.Drawing2D


Public Class Form1

    'Object Declaration
    Dim fInit As Boolean = False
    ''' <summary>
    ''' Decides whether a completed capture starts another one from Timer1_Tick.
    ''' </summary>
    Dim fRepeat As Boolean = False
    ''' <summary>
    ''' Set only after a successful waveform read; it stays set for the rest of the form's life.
    ''' </summary>
    Dim fDataReady As Boolean = False
    Dim iRecLength As Integer
    ''' <summary>
    ''' One volts/div value per channel, indexed by channel 0 or 1.
    ''' </summary>
    Dim iVoltDiv() As Integer
    Dim dbWaveData() As Double
    ''' <summary>
    ''' Probe factor per channel; Paint divides each sample by it.
    ''' </summary>
    Dim iProbe() As Integer

    Private Sub bnInit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bnInit.Click

        If (DSOSDK_Class.uDsoSDKInit() > 0) Then
            EnableAllCtrl(True, False)
            fInit = True
        Else
            MessageBox.Show(Me, "Initial Error", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

        ' Probe factors are set here even when SDK init fails.
        ReDim iProbe(2)
        iProbe(0) = 10
        iProbe(1) = 10
    End Sub

    Private Sub bnShutdown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bnShutdown.Click

        If DSOSDK_Class.uDsoSDKShutdown() Then
            EnableAllCtrl(False, False)
        Else
            MessageBox.Show(Me, "Shutdown Error", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

#Region "Form Management"
    Private Sub EnableAllCtrl(ByVal fEnable As Boolean, ByVal fCapturing As Boolean)

        ' The capturing state overrides fEnable, so only Stop can be clicked while a capture runs.
        If fCapturing Then
            bnInit.Enabled = False
            bnRCapture.Enabled = False
            bnSCapture.Enabled = False
            bnShutdown.Enabled = False
            bnStop.Enabled = True
            Return
        End If

        ' Outside capture, Init is the opposite of the other buttons, so Init and Shutdown are
        ' never enabled together.
        bnInit.Enabled = Not fEnable
        bnRCapture.Enabled = fEnable
        bnSCapture.Enabled = fEnable
        bnShutdown.Enabled = fEnable
        bnStop.Enabled = False

    End Sub

    Private Sub Form1_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Shuts the SDK down on close only if Init ever succeeded.
        If fInit Then DSOSDK_Class.uDsoSDKShutdown()
    End Sub

#End Region

#Region "initialization"

    Private Sub bnReadINI_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bnReadINI.Click
        If Not DSOSDK_Class.uDsoSDKReadIniFile(edIniDirectory.Text) Then
            MessageBox.Show(Me, "Ini Read Error", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

#End Region

#Region "Data Capture"
    Private Sub bnSCapture_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bnSCapture.Click
        If DSOSDK_Class.uDsoSDKCaptureEx() Then
            fRepeat = False
            Timer1.Start()
            EnableAllCtrl(False, True)
        Else
            MessageBox.Show(Me, "Capture Start Error", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    Private Sub bnRCapture_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bnRCapture.Click
        If DSOSDK_Class.uDsoSDKCaptureEx() Then
            fRepeat = True
            Timer1.Start()
            EnableAllCtrl(False, True)
        Else
            MessageBox.Show(Me, "Capture Start Error", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    Private Sub bnStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bnStop.Click

        If DSOSDK_Class.uDsoSDKStop() Then
            fRepeat = False
            Timer1.Stop()
            EnableAllCtrl(True, False)
        Else
            MessageBox.Show(Me, "Capture Stop Error", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Ticks where data isn't ready yet do nothing, and the timer keeps polling.
        If DSOSDK_Class.uDsoSDKDataReady() Then
            ' The timer stops before the read, so no tick can fire during GetData or the restart.
            Timer1.Stop()

            GetData()

            If fRepeat Then
                ' In repeat mode, if the restart fails, the timer stays stopped and the buttons
                ' stay in the capturing state with only Stop enabled.
                If DSOSDK_Class.uDsoSDKCaptureEx() Then
                    Timer1.Start()
                Else
                    MessageBox.Show(Me, "Capture Start Error", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            Else
                EnableAllCtrl(True, False)
            End If
        End If

    End Sub

    Private Sub GetData()

        DSOSDK_Class.uDsoSDKGetRecordLength(iRecLength)
        ' Both channels share one array back to back, with channel 1 starting at iRecLength.
        ' ReDim's upper bound gives 2 * iRecLength + 1 elements: each channel's iRecLength samples
        ' and one spare element that the paint loop doesn't read.
        ReDim dbWaveData(iRecLength * 2)

        ReDim iVoltDiv(2)

        If DSOSDK_Class.uDsoSDKReadDbl_uv(0, 0, dbWaveData, iProbe) Then
            fDataReady = True

            ' Volts/div is read only after the sample read succeeds, so Paint's divisor matches
            ' the data.
            DSOSDK_Class.uDsoSDKGetVoltDiv(0, iVoltDiv(0))
            DSOSDK_Class.uDsoSDKGetVoltDiv(1, iVoltDiv(1))

            ' Invalidate only queues a repaint, and Form1_Paint draws the new data.
            Me.Invalidate()
        End If

    End Sub
#End Region

#Region "Draw Waveform"
    Private Sub Form1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Dim iMajorDivision As Integer = 10
        Dim dashValues() As Single = {5, 5, 5, 5}
        ' A new dashed pen is made on each paint and disposed once the grid is drawn.
        Dim MypenGrid As Pen = New Pen(System.Drawing.Color.Gray, 1)
        MypenGrid.DashPattern = dashValues
        Dim pointCenter As Point
        Dim i As Integer = 0
        Dim iCh As Integer

        ' Paint draws on the form's surface, so picWaveform's client area is mapped to screen
        ' coordinates and then back to form coordinates.
        Dim rect As System.Drawing.Rectangle = RectangleToClient(picWaveform.RectangleToScreen(picWaveform.ClientRectangle))
        ' The Double quotient is rounded when stored in an Integer. For example, Left 10 and Right
        ' 411 give 210.5, which becomes 210.
        pointCenter.X = (rect.Left + rect.Right) / 2
        pointCenter.Y = (rect.Top + rect.Bottom) / 2

        'draw background
        e.Graphics.DrawRectangle(Pens.Black, rect)

        'draw center grid
        e.Graphics.DrawLine(Pens.DarkGray, pointCenter.X, rect.Top, pointCenter.X, rect.Bottom)
        e.Graphics.DrawLine(Pens.DarkGray, rect.Left, pointCenter.Y, rect.Right, pointCenter.Y)

        'draw dash grid
        Dim iX As Integer
        Dim iY As Integer

        ' The loop includes 0 and 10, so it draws eleven lines each way, two of them on the edges.
        ' With Width 400, i = 3 puts a line at X + 120.
        For i = 0 To iMajorDivision
            iX = rect.X + (rect.Width / iMajorDivision * i)
            iY = rect.Y + (rect.Height / iMajorDivision * i)

            e.Graphics.DrawLine(MypenGrid, rect.Left, iY, rect.Right, iY)
            e.Graphics.DrawLine(MypenGrid, iX, rect.Top, iX, rect.Bottom)

        Next i
        MypenGrid.Dispose()

        'draw waveform
        Dim ptCommon(iRecLength - 1) As Point
        Dim dbX As Double

        If fDataReady Then
            For iCh = 0 To 1
                For i = 0 To iRecLength - 1

                    ' Sample 0 lands on the left edge and sample iRecLength - 1 on the right edge.
                    dbX = i / (iRecLength - 1) * rect.Width + rect.Left
                    ptCommon(i).X = dbX

                    ' Channel iCh's samples start at index iRecLength * iCh. Dividing by the volts/div,
                    ' by 5 and by the probe factor maps five divisions onto half the height. For
                    ' example, with iVoltDiv 1, probe 10 and a value of 50, Y = center - 1 *
                    ' height/2, the top edge. Y is subtracted because screen Y grows downward.
                    ptCommon(i).Y = pointCenter.Y - dbWaveData(i + iRecLength * iCh) / iVoltDiv(iCh) / 5 / iProbe(iCh) * rect.Height / 2

                Next i

                ' Channel 0 is drawn in yellow and channel 1 in cyan.
                If Not iCh = 0 Then
                    e.Graphics.DrawLines(Pens.Cyan, ptCommon)
                Else
                    e.Graphics.DrawLines(Pens.Yellow, ptCommon)
                End If

            Next iCh

        End If

    End Sub

#End Region

End Class
