' Shows a window of live channel signals that is redrawn from an off-screen bitmap. A timer
' invalidates the form, and each Paint runs under m_mutex: it draws the channel names onto
' m_bitmap, copies the bitmap to the screen, then replaces it with a fresh blank bitmap. Closing
' by the user only hides the form, destroys the shown channels, empties the list and raises
' OnClose. Menu items pause the timer, toggle topmost and MDI parenting, change the back colour
' and save the current bitmap.
Imports System.Threading
Public Class frmSignal
    ''' <summary>
    ''' Paint disposes and replaces this bitmap and m_g after every frame, so code must read both
    ''' afresh each time rather than keep references to them.
    ''' </summary>
    Public m_bitmap As Bitmap
    Public m_g As Graphics
    ''' <summary>
    ''' Created unowned; Paint holds it while it touches m_bitmap and m_g.
    ''' </summary>
    Public m_mutex As New Mutex(False)
    Public m_Purechannels As New clsChannelClientsMgr

    Public Event OnClose()
    ''' <summary>
    ''' One brush is reused, and its colour is set to each channel's colour just before that
    ''' channel's label is drawn.
    ''' </summary>
    Public m_brsh As New SolidBrush(Color.AliceBlue)

    Private Sub frmSignal_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' When the user closes it, closing is cancelled and the window only hidden, so this form
        ' instance stays alive and can be shown again with new channels.
        e.Cancel = (e.CloseReason = CloseReason.UserClosing)
        Me.Hide()
        g_main.StopAllShowsignals()
        ' Each shown channel has its flags cleared and DestroySignal called before the list is
        ' emptied, so no channel stays marked as shown.
        For j = 0 To m_Purechannels.Count - 1
            If m_Purechannels(j).m_bShow Then
                m_Purechannels(j).m_bShow = False
                m_Purechannels(j).m_bFixed = False
                m_Purechannels(j).DestroySignal(False, 0)
            End If
        Next
        m_Purechannels.Clear()
        RaiseEvent OnClose()
    End Sub
    Private Sub ShowChannels()
        Try
            ' An exception from any channel ends the loop and is swallowed, so the channels after
            ' it are not shown.
            For j = 0 To m_Purechannels.Count - 1
                m_Purechannels(j).ShowSignal()
            Next
        Catch ex As Exception
        End Try
    End Sub

    Private Sub frmSignal_Load(sender As Object, e As EventArgs) Handles Me.Load
        m_bitmap = New Bitmap(Width, Height, System.Drawing.Imaging.PixelFormat.Format32bppRgb)
        m_g = Graphics.FromImage(m_bitmap)
        SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.ResizeRedraw Or ControlStyles.OptimizedDoubleBuffer, True)
        ' Tag Nothing marks topmost as on and "0" marks it off, the same convention the click
        ' handler uses.
        If Not (TopMost) Then
            TopMustToolStripMenuItem.Tag = "0"
            TopMustToolStripMenuItem.Text = "Enable Topmust"
        Else
            TopMustToolStripMenuItem.Tag = Nothing
            TopMustToolStripMenuItem.Text = "Disable Topmust"
        End If
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        Try
            Me.Invalidate(False)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub PauseToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PauseToolStripMenuItem.Click
        ' Tag Nothing means running and "0" means paused, with the timer stopped so no repaints
        ' are requested.
        If PauseToolStripMenuItem.Tag Is Nothing Then
            PauseToolStripMenuItem.Tag = "0"
            PauseToolStripMenuItem.Text = "Resume"
            Me.Timer1.Enabled = False
        Else
            PauseToolStripMenuItem.Tag = Nothing
            PauseToolStripMenuItem.Text = "Pause"
            Me.Timer1.Enabled = True
        End If
    End Sub

    Private Sub ChangeBackColorToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ChangeBackColorToolStripMenuItem.Click
        ColorDialog1.Color = Me.BackColor
        If ColorDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            Me.BackColor = ColorDialog1.Color
            My.Settings.Save()
        End If
    End Sub

    Private Sub TopMustToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TopMustToolStripMenuItem.Click
        If TopMustToolStripMenuItem.Tag Is Nothing Then
            TopMustToolStripMenuItem.Tag = "0"
            ' With topmost off, the form becomes an MDI child of g_main; turning topmost on
            ' detaches it again.
            MdiParent = g_main
            TopMustToolStripMenuItem.Text = "Enable Topmust"

            TopMost = False
        Else
            TopMustToolStripMenuItem.Tag = Nothing
            TopMustToolStripMenuItem.Text = "Disable Topmust"
            TopMost = True
            MdiParent = Nothing
        End If
    End Sub

    Private Sub SaveToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveToolStripMenuItem.Click
        SaveFileDialog1.Filter = "Bitmap (*.bmp)|*.bmp"
        If SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' Saves whatever m_bitmap holds now, which is what has been drawn since the last
            ' paint.
            m_bitmap.Save(SaveFileDialog1.FileName, System.Drawing.Imaging.ImageFormat.Bmp)
        End If
    End Sub

    Private Sub frmSignal_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        Try
            ' The 100 ms wait keeps a repaint from blocking the UI thread for long while the mutex
            ' is held elsewhere; if it times out, this frame is skipped.
            If Not m_mutex.WaitOne(100, True) Then Exit Sub
            Try
                For j = 0 To m_Purechannels.Count - 1
                    m_brsh.Color = m_Purechannels(j).m_color
                    ' Labels sit 110 px from the right edge, one row per 15 px: channel 0 at y=45
                    ' and channel 1 at y=60.
                    m_g.DrawString(m_Purechannels(j).m_sChannel, Me.Font, m_brsh, Width - 110, (j + 1) * 15 + 30)
                Next
                e.Graphics.DrawImageUnscaled(m_bitmap, 0, 10)
                ' The replacement is 46 px shorter than the window, so a 600 px high form gets a
                ' 554 px bitmap; only the first bitmap, from Load, is full height.
                Dim bmp As New Bitmap(Me.Width, Me.Height - 46, System.Drawing.Imaging.PixelFormat.Format32bppRgb)
                m_g.Dispose()
                m_bitmap.Dispose()
                m_bitmap = bmp
                m_bitmap.MakeTransparent()
                m_g = Graphics.FromImage(m_bitmap)
            Catch ex As Exception
            End Try
            ' This is reached only after WaitOne succeeded, and the inner Try makes sure a drawing
            ' error still releases the mutex.
            m_mutex.ReleaseMutex()
        Catch ex As Exception
        End Try
    End Sub


End Class
