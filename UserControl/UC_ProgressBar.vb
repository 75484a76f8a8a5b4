Imports System.Threading

''' <summary>
''' A small progress window over its owner form for a long task run on the UI thread: two message
''' lines, a progress bar and a cancel button. Report(value) moves the bar and lets the window (and
''' its cancel button) react; the task reads CancelToken.IsCancellationRequested.
''' </summary>
Public Class UC_ProgressBar
    Inherits Form

    Public lblメッセージ1 As New Label With {.AutoSize = False, .Dock = DockStyle.Top, .Height = 20}
    Public lblメッセージ2 As New Label With {.AutoSize = False, .Dock = DockStyle.Top, .Height = 20, .AutoEllipsis = True}
    Public ProgressBar1 As New ProgressBar With {.Dock = DockStyle.Top, .Height = 22}
    Private WithEvents btnキャンセル As New Button With {.Text = "キャンセル", .Dock = DockStyle.Bottom, .Height = 26}
    ''' <summary>
    ''' Cancelled both by the cancel button and by closing the window; the task sees it only through
    ''' CancelToken.
    ''' </summary>
    Private ReadOnly cts As New CancellationTokenSource

    Public ReadOnly Property CancelToken As CancellationToken
        Get
            Return cts.Token
        End Get
    End Property

    ''' <summary>
    ''' Set once in the constructor to a reporter bound to this window.
    ''' </summary>
    Public ReadOnly Property Progress As IProgress(Of Integer)

    Private Class ProgressReporter
        Implements IProgress(Of Integer)
        Private ReadOnly frm As UC_ProgressBar
        Public Sub New(frm As UC_ProgressBar)
            Me.frm = frm
        End Sub
        Public Sub Report(value As Integer) Implements IProgress(Of Integer).Report
            With frm.ProgressBar1
                ' Value is clamped because an out-of-range value throws; with Minimum 0 and
                ' Maximum 100, Report(150) shows 100 and Report(-5) shows 0.
                .Value = Math.Max(.Minimum, Math.Min(.Maximum, value))
            End With
            frm.Refresh()
            ' The task runs on the UI thread, so this pump is what lets the cancel click reach cts
            ' between reports.
            Application.DoEvents()
        End Sub
    End Class

    Public Sub New(owner As Form)
        Me.Text = ""
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.ClientSize = New Size(420, 100)
        Me.Padding = New Padding(8)
        ' Later-added controls dock first, so top to bottom this gives message 1, message 2, the
        ' bar, and the button at the bottom.
        Me.Controls.Add(btnキャンセル)
        Me.Controls.Add(ProgressBar1)
        Me.Controls.Add(lblメッセージ2)
        Me.Controls.Add(lblメッセージ1)
        Me.Progress = New ProgressReporter(Me)
        Me.Owner = owner
        If owner IsNot Nothing Then
            Me.StartPosition = FormStartPosition.Manual
            ' Integer division centres on the owner: an owner 800 wide at Left 100 and a window
            ' 440 wide give Left 100 + 360 \ 2 = 280.
            Me.Location = New Point(owner.Left + (owner.Width - Me.Width) \ 2, owner.Top + (owner.Height - Me.Height) \ 2)
        Else
            Me.StartPosition = FormStartPosition.CenterScreen
        End If
        ' Shown modeless and painted before the caller starts its blocking work.
        Me.Show()
        Me.Refresh()
    End Sub

    Private Sub btnキャンセル_Click(sender As Object, e As EventArgs) Handles btnキャンセル.Click
        cts.Cancel()
    End Sub

    Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
        ' Closing the window also cancels, so the task stops.
        cts.Cancel()
        MyBase.OnFormClosing(e)
    End Sub
End Class
