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

    ''' <summary>Message boxes are modal under Xvfb: while act runs, a timer on this thread answers every new one with
    ''' result; returns how many it answered.</summary>
    Public Function Answer(result As DialogResult, act As Action) As Integer
        Return Answer({result}, act)
    End Function

    ''' <summary>As Answer, each new message box taking the next of results (the last again once they run out) and a
    ''' folder picker taking pick.</summary>
    Public Function Answer(results As DialogResult(), act As Action, Optional pick As String = Nothing) As Integer
        Dim queue As New Queue(Of DialogResult)(results), last = DialogResult.Cancel, answered = 0
        Dim known = Application.OpenForms.Cast(Of Form).ToList
        Using timer As New Timer With {.Interval = 100}
            AddHandler timer.Tick,
                Sub()
                    For Each f In Application.OpenForms.Cast(Of Form).Except(known).ToList
                        If f.GetType.DeclaringType Is GetType(MessageBox) Then
                            If queue.Count > 0 Then last = queue.Dequeue
                            known.Add(f) : answered += 1 : f.DialogResult = last
                        ElseIf f.GetType.DeclaringType Is GetType(CommonDialog) Then
                            known.Add(f)
                            CType(f.GetType.GetField("owner", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f), FolderBrowserDialog).SelectedPath = pick
                            f.DialogResult = DialogResult.OK
                        End If
                    Next
                End Sub
            timer.Start()
            act()
        End Using
        Return answered
    End Function

    ''' <summary>A small MP3 file in folder: frames silent MPEG-1 layer III frames (40 make about 1 s), titled "t_" and its
    ''' name, with lyrics and a picture file in its tags when given; returns its path.</summary>
    Public Function Mp3(folder As String, name As String, Optional frames As Integer = 40, Optional lyrics As String = Nothing, Optional picture As String = Nothing) As String
        Dim file = IO.Path.Combine(folder, name), frame(416) As Byte
        frame(0) = &HFF : frame(1) = &HFB : frame(2) = &H90 : frame(3) = &H64
        IO.File.WriteAllBytes(file, Enumerable.Repeat(frame, frames).SelectMany(Function(f) f).ToArray)
        Using t = TagLib.File.Create(file)
            t.Tag.Title = "t_" & name
            t.Tag.Lyrics = lyrics
            If picture IsNot Nothing Then t.Tag.Pictures = {New TagLib.Picture(picture)}
            t.Save()
        End Using
        Return file
    End Function

    ''' <summary>Registers folder in T_ミュージックフォルダ as the folder dialog saves it.</summary>
    Public Sub RegisterFolder(folder As String)
        Dim rp As New Repository.RP_T_ミュージックフォルダ With {.DA_SQLServer = New DA_SQLServer With {.パラメータ_接続文字列 = Nothing}}
        rp.DA_SQLServer.DBConnectionOpen()
        Dim tr = rp.DA_SQLServer.BeginTransaction
        rp.Insert_BulkCopy_T_ミュージックフォルダ({New Repository.MD_T_ミュージックフォルダ With {.フォルダパス = folder, .フォルダ状態区分 = ""}}, tr)
        tr.Commit()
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

    ''' <summary>Raises a control's or menu item's event as a user action does (OnClick, OnKeyDown, OnMouseUp…).</summary>
    Public Sub Raise(obj As Object, method As String, e As EventArgs)
        obj.GetType.GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {e.GetType}, Nothing).Invoke(obj, {e})
    End Sub

End Module
