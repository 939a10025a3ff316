' Shows channel traces that are drawn into an off-screen bitmap and repainted on a timer. Each
' paint adds the channel labels, copies the bitmap to the screen and then swaps in a new blank
' one. The public m_bitmap and m_g are replaced on every paint, so code that draws into them
' should hold m_mutex. Closing hides the form, clears both channel lists and raises OnClose.
Imports System.Drawing.Imaging
Imports PellaZo

Public Class frmDC
    Public m_bitmap As Bitmap
    Public m_g As Graphics
    Public m_mutex As New System.Threading.Mutex(False)
    Public m_Purechannels As New clsChannelClientsMgr
    Public m_Ch16channels As New clsChannelClientsMgr
    Dim m_brsh As New SolidBrush(Color.AliceBlue)
    Dim dash As New Pen(Color.Black)

    Public Event OnClose()

    Private Sub frmSignal_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Cancelling the close keeps the form alive, so it is only hidden and can be shown again.
        e.Cancel = True

        For i = 0 To m_Ch16channels.Count - 1
            ' Each nested channel's flag is cleared before its list is emptied; after Clear()
            ' those channels could no longer be reached from here.
            For j = 0 To m_Ch16channels(i).m_pureChannels.Count - 1
                m_Ch16channels(i).m_pureChannels(j).m_bShowDC = False
            Next
            m_Ch16channels(i).m_pureChannels.Clear()
            m_Ch16channels(i).m_bShowDC = False
        Next
        m_Purechannels.Clear()
        m_Ch16channels.Clear()

        frmMain.this.StopAllShowdcs()
        Me.Hide()

        RaiseEvent OnClose()
    End Sub

    ''' <summary>
    ''' Maps a sample to a y pixel, with top at 0 and bottom at hMax-2. For hMax=202 and val=0:
    ''' 0*16+32767=32767, and 200-32767*200/65534=100, the middle. Samples from -2048 to 2047 span
    ''' the full height.
    ''' </summary>
    Public Shared Function ComputePCMPoint(ByVal val As Short, ByVal hMax As Integer) As Integer
        Dim nPCMAvl As Integer = 0
        nPCMAvl = val * 16
        nPCMAvl += 32767

        ' "/" is floating division, so the result is a Double before CInt rounds it. Math.Min
        ' stops val=-2048 (sum -1) from landing just past the bottom.
        nPCMAvl = CInt(Math.Min(hMax - 2 - nPCMAvl * (hMax - 2) / 65534, hMax - 2))

        Return nPCMAvl
    End Function

    Private Sub frmSignal_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' This first bitmap covers the whole form, but every later one from Paint is 30 px
        ' shorter.
        m_bitmap = New Bitmap(Me.Width, Me.Height, PixelFormat.Format32bppRgb)
        m_g = Graphics.FromImage(m_bitmap)

        Me.SetStyle(ControlStyles.UserPaint Or ControlStyles.ResizeRedraw Or _
                    ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer, True)

        ' Tag convention: "0" means topmost is off and the menu offers to enable it. Nothing means
        ' the reverse.
        If Me.TopMost = False Then
            TopMustToolStripMenuItem.Tag = "0"
            TopMustToolStripMenuItem.Text = "Enable Topmust"
        Else
            TopMustToolStripMenuItem.Tag = Nothing
            TopMustToolStripMenuItem.Text = "Disable Topmust"
        End If

        dash.DashStyle = Drawing2D.DashStyle.Dash
    End Sub

    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Try
            ' Invalidate only schedules the Paint handler, which does the real drawing.
            Me.Invalidate()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ShowChannels()
        Try
            For i = 0 To m_Purechannels.Count - 1
                m_brsh.Color = m_Purechannels(i).m_color
                ' Labels sit 70 px from the right edge in 15 px rows, with the first one at y=35.
                m_g.DrawString("Card" & m_Purechannels(i).m_sCard & "Ch" & m_Purechannels(i).m_sChannel, Me.Font, m_brsh, Me.Width - 70, (i + 1) * 15 + 20)
            Next
        Catch ex As Exception
        End Try
    End Sub

    Private Sub PauseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PauseToolStripMenuItem.Click
        ' A Tag of Nothing means running. Pausing stops the timer, so no new frames are painted.
        If PauseToolStripMenuItem.Tag Is Nothing Then
            PauseToolStripMenuItem.Tag = "0"
            PauseToolStripMenuItem.Text = "Resume"
            Timer1.Enabled = False
        Else
            PauseToolStripMenuItem.Tag = Nothing
            PauseToolStripMenuItem.Text = "Pause"
            Timer1.Enabled = True
        End If
    End Sub

    Private Sub ChangeBackColorToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChangeBackColorToolStripMenuItem.Click
        ColorDialog1.Color = Me.BackColor

        If ColorDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Me.BackColor = ColorDialog1.Color
            My.Settings.Save()
        End If
    End Sub

    Private Sub TopMustToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TopMustToolStripMenuItem.Click
        If TopMustToolStripMenuItem.Tag Is Nothing Then
            TopMustToolStripMenuItem.Tag = "0"
            TopMustToolStripMenuItem.Text = "Enable Topmust"
            Me.TopMost = False
        Else
            TopMustToolStripMenuItem.Tag = Nothing
            TopMustToolStripMenuItem.Text = "Disable Topmust"
            Me.TopMost = True
            ' Turning topmost on also detaches the form from any MDI parent.
            Me.MdiParent = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Each paint shows the current bitmap, then swaps in a blank one, so every frame starts empty.
    ''' The wait is capped at 100 ms; if it times out, this frame is skipped.
    ''' </summary>
    Private Sub frmDC_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        Try
            If Not m_mutex.WaitOne(100, True) Then Exit Sub
            Try
                ShowChannels()

                ' The image is drawn 30 px down and is stretched to the form's full width.
                e.Graphics.DrawImage(m_bitmap, 0, 30, Me.Width, Me.Height - 30)
                Dim bmp As New Bitmap(Me.Width, Me.Height - 30, PixelFormat.Format32bppRgb)
                ' The old Graphics is disposed before the bitmap it draws on.
                m_g.Dispose()
                m_bitmap.Dispose()
                m_bitmap = bmp
                m_bitmap.MakeTransparent()
                m_g = Graphics.FromImage(m_bitmap)

            Catch ex As Exception
            End Try
            ' The inner Catch ensures the mutex is still released when drawing throws. This line
            ' is reached only if WaitOne succeeded.
            m_mutex.ReleaseMutex()
        Catch ex As Exception
        End Try
    End Sub
End Class
