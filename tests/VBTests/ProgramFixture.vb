Imports System.Configuration
Imports System.Reflection
Imports DataAccess
Imports MusicPlayerMedley

' Program tests share one main window, started as the application framework starts it, against the database
' stand-in that tests/run.sh starts (MEDLEY_DB). Tests that touch forms must not run in parallel.
<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

Public Module ProgramFixture

    Private _Main As F0001ミュージックメイン

    ''' <summary>The main window with every dock window, created and shown once.</summary>
    Public ReadOnly Property Main As F0001ミュージックメイン
        Get
            If _Main Is Nothing Then
                Dim settings = CType(GetType(DA_SQLServer).Assembly.GetType("DataAccess.My.MySettings").GetProperty("Default").GetValue(Nothing), ApplicationSettingsBase)
                settings("接続文字列") = Environment.GetEnvironmentVariable("MEDLEY_DB")
                _Main = New F0001ミュージックメイン
                _Main.Show()
                Application.DoEvents()
            End If
            Return _Main
        End Get
    End Property

    ''' <summary>Message boxes are modal under Xvfb: a timer on this thread answers every new one with the button.</summary>
    Public Sub Answer(result As DialogResult, act As Action)
        Dim known = Application.OpenForms.Cast(Of Form).ToList
        Using timer As New Timer With {.Interval = 150}
            AddHandler timer.Tick, Sub() Application.OpenForms.Cast(Of Form).Except(known).ToList.ForEach(Sub(f) f.DialogResult = result)
            timer.Start()
            act()
        End Using
    End Sub

    ''' <summary>Runs the message loop for up to ms milliseconds (until done() holds), so the windows' timers tick.</summary>
    Public Sub Wait(ms As Integer, Optional done As Func(Of Boolean) = Nothing)
        Dim clock = Diagnostics.Stopwatch.StartNew
        Do While clock.ElapsedMilliseconds < ms AndAlso (done Is Nothing OrElse Not done())
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        Loop
    End Sub

    ''' <summary>The program's log file of today ("" before the first line); a test reads what its action appended.</summary>
    Public Function LogText() As String
        Dim file = SystemCommon.CM_Log.出力フォルダ名 & SystemCommon.CM_Log.出力ファイル名
        Return If(IO.File.Exists(file), IO.File.ReadAllText(file), "")
    End Function

    ''' <summary>Rows of a table, read through DataAccess as the forms read them.</summary>
    Public Function Query(Of T)(sql As String) As List(Of T)
        Dim da As New DA_SQLServer With {.パラメータ_接続文字列 = Nothing}
        da.DBConnectionOpen()
        Return da.ExecuteQuery(Of T)(da.connection, sql, Nothing, Nothing).Cast(Of T).ToList
    End Function

    ''' <summary>The forms' controls are Friend WithEvents properties: reached by name.</summary>
    Public Function C(Of T)(obj As Object, name As String) As T
        Return CType(obj.GetType.GetProperty(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(obj), T)
    End Function

    ''' <summary>Raises a control's or menu item's event as a user action does (OnClick, OnKeyDown, OnMouseUp…).</summary>
    Public Sub Raise(obj As Object, method As String, e As EventArgs)
        obj.GetType.GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {e.GetType}, Nothing).Invoke(obj, {e})
    End Sub

End Module
