Imports System.IO
Imports SystemCommon
Imports UserControl
Imports Xunit

' UserControl: row drag-and-drop of UC_DataGridView (driven through OnDragDrop as WinForms
' calls it), UC_TimeUpDown's spin buttons, keys and parsing, and UC_PictureBox's APNG
' playback on a small APNG made here.
Public Class UserControlTests

    ''' <summary>
    ''' Plain row item; the grids bind its Name through the single Name column, and DropGrid.Names
    ''' reads it back in list order.
    ''' </summary>
    Public Class Song
        Public Property Name As String
    End Class

    ''' <summary>
    ''' Subclass that calls the grid's protected OnDragDrop, OnKeyPress and ProcessDataGridViewKey
    ''' directly, so the tests drive drag-and-drop and keys without a real mouse, keyboard or drag
    ''' loop.
    ''' </summary>
    Private Class DropGrid
        Inherits UC_DataGridView
        ''' <summary>Drops the data on the given row (-1: below the last row) at its screen point.</summary>
        Public Sub Drop(data As IDataObject, rowIndex As Integer)
            ' For -1 the point is 5 px in from the left and 3 px above the bottom of the client
            ' area, which is under the last row as long as the rows do not fill the grid.
            Dim p As New Point(5, ClientSize.Height - 3)
            If rowIndex >= 0 Then
                Dim r = GetRowDisplayRectangle(rowIndex, False)
                ' For a real row the point is 5 px into the row and halfway down its displayed
                ' rectangle.
                p = New Point(r.X + 5, r.Y + r.Height \ 2)
            End If
            ' DragEventArgs carries screen coordinates, so the client point is converted here;
            ' this needs a window handle, which is why every test shows its form before the first
            ' Drop.
            p = PointToScreen(p)
            ' Key state 0 means no key or mouse button is held; every effect is allowed and none
            ' is chosen yet.
            OnDragDrop(New DragEventArgs(data, 0, p.X, p.Y, DragDropEffects.All, DragDropEffects.None))
        End Sub
        Public Sub Type(c As Char)
            OnKeyPress(New KeyPressEventArgs(c))
        End Sub
        Public Function Key(k As Keys) As Boolean
            ' Returns whether the grid handled the key; the wrap test relies on True for Down on
            ' the last row.
            Return ProcessDataGridViewKey(New KeyEventArgs(k))
        End Function
        Public ReadOnly Property Names As String
            Get
                ' Works only while DataSource is the list of Song that NewGrid sets; a moved or
                ' copied row therefore shows up as a reordered or longer name string.
                Return String.Join(",", DirectCast(DataSource, IList(Of Song)).Select(Function(s) s.Name))
            End Get
        End Property
    End Class

    Private Shared Function NewGrid(frm As Form, ParamArray names As String()) As DropGrid
        ' With AllowUserToAddRows off, the row count equals the number of names, so -1 lands below
        ' the last real row; with AutoGenerateColumns off, the grid has only the one bound column.
        Dim g As New DropGrid With {.Dock = DockStyle.Left, .Width = 200, .Height = 300, .AllowUserToAddRows = False, .AutoGenerateColumns = False}
        g.Columns.Add(New DataGridViewTextBoxColumn With {.Name = "Name", .DataPropertyName = "Name"})
        g.DataSource = New SortableBindingList(Of Song)(names.Select(Function(n) New Song With {.Name = n}).ToList)
        frm.Controls.Add(g)
        Return g
    End Function

    Private Shared Function RowData(g As DataGridView, i As Integer) As DataObject
        ' The row object is the payload, stored under DataGridViewRow's full type name as the data
        ' format.
        Return New DataObject(GetType(DataGridViewRow).FullName, g.Rows(i))
    End Function

    <Fact>
    Public Sub RowDrag_BetweenGrids_FollowsSourceMode()
        Using frm As New Form With {.Width = 500, .Height = 400}
            Dim src = NewGrid(frm, "a", "b")
            Dim dst = NewGrid(frm, "x", "y", "z")
            frm.Show()
            dst.AllowDropAnotherGrid = True
            Dim after As Integer = 0
            AddHandler dst.DragDropAfter, Sub(s, e) after += 1

            ' In Copy mode, dropping src row 1 ("b") on dst row 1 inserts a new item there; src
            ' keeps "a,b", and dst's current row moves to the inserted row.
            src.AllowDropAnotherGrid_DropedMyRowMode = UC_DataGridView.DropAnotherGrid_DropedMyRowMode.Copy
            Dim data = RowData(src, 1)
            dst.Drop(data, 1)
            Assert.Equal("x,b,y,z", dst.Names)
            Assert.Equal("a,b", src.Names)
            Assert.NotSame(src.Rows(1).DataBoundItem, dst.Rows(1).DataBoundItem)
            Assert.Equal(1, dst.CurrentRow.Index)
            Assert.True(dst.bln検証結果_ドラッグ行移動_シャロコピーデータ重複追加の防止チェック)
            Assert.False(dst.検証処理_ドラッグ行移動_移動元と移動先グリッドハッシュ相違チェック(src))

            ' The same drag delivered twice adds once.
            dst.Drop(data, 1)
            Assert.Equal("x,b,y,z", dst.Names)
            Assert.False(dst.bln検証結果_ドラッグ行移動_シャロコピーデータ重複追加の防止チェック)

            src.AllowDropAnotherGrid_DropedMyRowMode = UC_DataGridView.DropAnotherGrid_DropedMyRowMode.禁止
            ' With the source mode set to 禁止, the drop leaves dst unchanged.
            dst.Drop(RowData(src, 0), 0)
            Assert.Equal("x,b,y,z", dst.Names)

            src.AllowDropAnotherGrid_DropedMyRowMode = UC_DataGridView.DropAnotherGrid_DropedMyRowMode.行移動
            ' In 行移動 mode, dropping below the last row appends "a" to dst and removes it from src.
            dst.Drop(RowData(src, 0), -1)
            Assert.Equal("x,b,y,z,a", dst.Names)
            Assert.Equal("b", src.Names)
            ' Four: DragDropAfter fires for each of the four drops on dst so far, including the
            ' repeated one and the 禁止 one that changed nothing.
            Assert.Equal(4, after)

            ' A grid that takes no rows from others refuses them.
            dst.AllowDropAnotherGrid = False
            ' src still reads "b", so the refused drop did not take the row away from its source.
            dst.Drop(RowData(src, 0), 0)
            Assert.Equal("b", src.Names)
        End Using
    End Sub

    <Fact>
    Public Sub RowDrag_WithinGrid_MovesRow_BeforeCanStop_FilesAreKept()
        Using frm As New Form With {.Width = 300, .Height = 400}
            Dim g = NewGrid(frm, "a", "b", "c", "d")
            frm.Show()
            g.AllowUserToOrderRows = True
            Dim stopIt As Boolean = False, after As Integer = 0
            AddHandler g.DragDropBefore, Sub(s, e) g.イベント中断 = stopIt
            AddHandler g.DragDropAfter, Sub(s, e) after += 1

            ' Row 0 ("a") dropped on row 2 turns a,b,c,d into b,c,a,d; Drop先RowIndex and the
            ' current row both become 2.
            g.Drop(RowData(g, 0), 2)
            Assert.Equal("b,c,a,d", g.Names)
            Assert.Equal(2, g.Drop先RowIndex)
            Assert.Equal(2, g.CurrentRow.Index)

            ' Dropping the last row below the last row keeps the order and records -1 as the drop
            ' target.
            g.Drop(RowData(g, 3), -1)
            Assert.Equal("b,c,a,d", g.Names)
            Assert.Equal(-1, g.Drop先RowIndex)

            stopIt = True
            ' The DragDropBefore handler sets イベント中断, so this drop moves nothing and DragDropAfter
            ' does not fire; the count stays at the two earlier drops, and the flag reads False
            ' again afterwards.
            g.Drop(RowData(g, 0), 3)
            Assert.Equal("b,c,a,d", g.Names)
            Assert.Equal(2, after)
            Assert.False(g.イベント中断)

            stopIt = False
            ' A file drop leaves the rows alone but records the formats and the dropped paths.
            g.Drop(New DataObject(DataFormats.FileDrop, New String() {"/tmp/art.png"}), 1)
            Assert.Equal("b,c,a,d", g.Names)
            Assert.Contains(DataFormats.FileDrop, g.DragDataFormats)
            Assert.Equal("/tmp/art.png", g.Drag元Files(0))

            ' Without row ordering a row dropped on its own grid stays put.
            g.AllowUserToOrderRows = False
            ' Without AllowUserToOrderRows, the same kind of move that worked above leaves b,c,a,d
            ' unchanged.
            g.Drop(RowData(g, 0), 3)
            Assert.Equal("b,c,a,d", g.Names)
        End Using
    End Sub

    <Fact>
    Public Sub Keys_TypeAheadSearchAndRowWrap()
        Using frm As New Form With {.Width = 300, .Height = 400}
            Dim g = NewGrid(frm, "apple", "banana", "blueberry", "cherry")
            frm.Show()
            g.U_Search_キー入力検索使用 = True
            g.CurrentCell = g.Rows(0).Cells(0)
            ' Typing "b" jumps to the first row starting with it, banana (row 1); the next key
            ' extends the search text instead of starting over.
            g.Type("b"c)
            Assert.Equal(1, g.CurrentRow.Index)
            g.Type("L"c)                                   ' "bl", case ignored
            Assert.Equal(2, g.CurrentRow.Index)
            g.U_Search_キー入力検索使用 = False
            ' With search off and its timer stopped, typing "c" no longer jumps to cherry.
            g.TimerSearch_キー入力検索.Stop()
            g.Type("c"c)
            Assert.Equal(2, g.CurrentRow.Index)

            g.行選択_最終行To先頭行 = True
            g.CurrentCell = g.Rows(3).Cells(0)
            ' With 最終行To先頭行 on, Down on row 3 (the last) wraps to row 0 and reports the key as
            ' handled.
            Assert.True(g.Key(Keys.Down))
            Assert.Equal(0, g.CurrentRow.Index)
            g.Key(Keys.Up)                                 ' 先頭行To最終行 is off: stays on the first row
            Assert.Equal(0, g.CurrentRow.Index)
            g.行選択_先頭行To最終行 = True
            g.Key(Keys.Up)
            Assert.Equal(3, g.CurrentRow.Index)
        End Using
    End Sub

    <Fact>
    Public Sub ContextMenuStrip_PassesInsertedControlsEvents_AndPopUpFitsItsGrid()
        Using menu As New UC_FormContextMenuStrip
            Dim pnl As New Panel With {.Name = "pnl"}
            Dim btn As New Button With {.Name = "btnOK"}
            pnl.Controls.Add(btn)
            ' CtrlInsert takes a control, the key it is stored under in DicControls, and its row
            ' in the layout panel.
            menu.CtrlInsert(New TextBox, "txt", 1)
            menu.CtrlInsert(pnl, "pnl", 3)
            Dim clicked As String = "", typed As String = ""
            AddHandler menu.ControlsClick, Sub(c, s, e) clicked = c.Name
            AddHandler menu.ControlsTextChanged, Sub(c, s, e) typed = c.Name & "=" & c.Text
            menu.Show(New Point(30, 40))
            Assert.True(menu.Visible)
            Assert.Equal(New Point(30, 40), menu.Location)
            ' Events of controls nested in an inserted panel are raised with the inner control, so
            ' clicked holds the button's name and not "pnl".
            btn.PerformClick()
            menu.DicControls("txt").Text = "5"
            Assert.Equal("btnOK", clicked)
            Assert.Equal("txt=5", typed)
            ' The panel sits in column 0 of row 3, the row given to CtrlInsert.
            Assert.Same(pnl, menu.TableLayputPanelControls.GetControlFromPosition(0, 3))
        End Using
        Using pop As New UC_DataGridViewPopUp
            pop.DataGridView.Columns.Add("a", "a")
            pop.DataGridView.Rows.Add("x")
            Dim g = pop.DataGridView
            pop.Show(New Point(10, 10))
            Dim b = SystemInformation.BorderSize
            ' With one 'x' row, the expected height still counts two row heights; width adds the
            ' row header, the one column and a border on each side.
            Assert.Equal(New Size(g.RowHeadersWidth + g.Columns(0).Width + b.Width * 2,
                                  g.ColumnHeadersHeight + g.Rows(0).Height * 2 + b.Height * 2), pop.Size)
        End Using
    End Sub

    Private Class Spinner
        Inherits UC_TimeUpDown
        ''' <summary>
        ''' In a 100 x 20 box, x = 98 is on the spin buttons; y = 2 and y = 18 pick the upper and
        ''' lower halves.
        ''' </summary>
        Public Sub ClickAt(x As Integer, y As Integer)
            OnMouseDown(New MouseEventArgs(MouseButtons.Left, 1, x, y, 0))
            OnMouseUp(New MouseEventArgs(MouseButtons.Left, 1, x, y, 0))
        End Sub
        Public Sub Key(k As Keys)
            OnKeyDown(New KeyEventArgs(k))
        End Sub
        Public Sub Type(c As Char)
            OnKeyPress(New KeyPressEventArgs(c))
        End Sub
    End Class

    <Fact>
    Public Sub TimeUpDown_SpinCarriesAndClamps()
        Using t As New Spinner With {.Size = New Size(100, 20)}
            Dim changed As Integer = 0
            AddHandler t.ValueChanged, Sub(s, e) changed += 1
            t.Text = "00:59:30"
            t.SelectedPart = UC_TimeUpDown.TimePart.Minute
            t.ClickAt(98, 2)                       ' up button
            ' One minute up from 59 carries into the hour: 00:59:30 becomes 01:00:30.
            Assert.Equal("01:00:30", t.Text)
            t.ClickAt(98, 18)                      ' down button
            t.ClickAt(98, 18)
            Assert.Equal("00:58:30", t.Text)
            t.SelectedPart = UC_TimeUpDown.TimePart.Hour
            t.Key(Keys.Down)
            ' Hour down from 00 clamps to 00:00:00 and does not wrap to 23.
            Assert.Equal("00:00:00", t.Text)
            t.Text = "23:30:00"
            t.Key(Keys.Up)
            ' Hour up from 23 clamps to the maximum 23:59:59.
            Assert.Equal("23:59:59", t.Text)
            ' Seven: the two Text assignments plus the five spins and keys each changed the value
            ' once.
            Assert.Equal(7, changed)
        End Using
    End Sub

    <Fact>
    Public Sub TimeUpDown_ParsesTextAndTypedDigits()
        Using t As New Spinner
            t.Text = "1:02:03"
            ' Parsed times carry the fixed date 2000-01-01; "1:02:03" also accepts a one-digit
            ' hour.
            Assert.Equal(New DateTime(2000, 1, 1, 1, 2, 3), t.Value)
            t.Text = "abc"
            ' Unparsable text is rejected, and the text shows the previous value, formatted two
            ' digits per part.
            Assert.Equal("01:02:03", t.Text)
            Dim r As DateTime
            Assert.False(UC_TimeUpDown.TryParseTime(Nothing, r))
            Assert.False(UC_TimeUpDown.TryParseTime("25:61", r))
            ' Even on failure, TryParseTime leaves r set to midnight of the fixed date.
            Assert.Equal(New DateTime(2000, 1, 1, 0, 0, 0), r)
            t.SelectedPart = UC_TimeUpDown.TimePart.Hour
            t.Type("3"c)
            t.Type("7"c)
            ' The typed digits 3 then 7 would make hour 37; the hour shows 23, and selection moves
            ' on to minutes after two digits.
            Assert.Equal("23:02:03", t.Text)
            Assert.Equal(UC_TimeUpDown.TimePart.Minute, t.SelectedPart)
        End Using
    End Sub

    ' ---- a small APNG: 2x2 red default frame, then a 1x1 blue frame at (1,1) blended over it ----
    Private Shared Function Crc32(bytes As IEnumerable(Of Byte)) As UInteger
        ' Standard reflected CRC-32 (polynomial EDB88320, initial value and final XOR all ones),
        ' as PNG requires over a chunk's type and data; empty input gives 0.
        Dim c As UInteger = &HFFFFFFFFUI
        For Each b In bytes
            c = c Xor b
            For k = 1 To 8
                c = If((c And 1UI) <> 0, &HEDB88320UI Xor (c >> 1), c >> 1)
            Next
        Next
        Return c Xor &HFFFFFFFFUI
    End Function

    Private Shared Function BE(v As UInteger) As Byte()
        ' Big-endian 32-bit, most significant byte first; BE(2) is {0, 0, 0, 2}.
        Return {CByte(v >> 24), CByte((v >> 16) And &HFF), CByte((v >> 8) And &HFF), CByte(v And &HFF)}
    End Function

    Private Shared Sub Chunk(s As Stream, type As String, data As Byte())
        ' The length field counts only the data, while the CRC covers type plus data.
        Dim td = Text.Encoding.ASCII.GetBytes(type).Concat(data).ToArray
        s.Write(BE(CUInt(data.Length)), 0, 4)
        s.Write(td, 0, td.Length)
        s.Write(BE(Crc32(td)), 0, 4)
    End Sub

    ''' <summary>zlib stream with one stored (uncompressed) deflate block of RGBA rows.</summary>
    Private Shared Function Zlib(w As Integer, h As Integer, rgba As Byte()) As Byte()
        Dim raw As New List(Of Byte)
        ' Each scanline starts with filter byte 0 (None), and every pixel repeats the one rgba
        ' colour.
        For y = 0 To h - 1
            raw.Add(0)
            For x = 0 To w - 1
                raw.AddRange(rgba)
            Next
        Next
        ' Adler-32 over the uncompressed bytes, appended big-endian as (b << 16) Or a.
        Dim a As UInteger = 1, b As UInteger = 0
        For Each v In raw
            a = (a + v) Mod 65521UI
            b = (b + a) Mod 65521UI
        Next
        Dim n = raw.Count
        ' Header 78 01, then a single final stored block: LEN little-endian and NLEN its one's
        ' complement. For 2 x 2, n = 2 x (1 + 8) = 18, giving 18, 0, 237, 255. One stored block
        ' holds at most 65535 bytes.
        Return New Byte() {&H78, 1, 1, CByte(n And &HFF), CByte(n >> 8), CByte(Not n And &HFF), CByte((Not n >> 8) And &HFF)}.
            Concat(raw).Concat(BE((b << 16) Or a)).ToArray
    End Function

    Private Shared Function FcTL(seq As UInteger, w As UInteger, h As UInteger, x As UInteger, y As UInteger, blend As Byte) As Byte()
        ' Sequence number, width, height, x and y offsets, then the delay, dispose and blend
        ' bytes.
        Return BE(seq).Concat(BE(w)).Concat(BE(h)).Concat(BE(x)).Concat(BE(y)).
            Concat(New Byte() {0, 10, 0, 100, 0, blend}).ToArray      ' 10/100 s, dispose None
    End Function

    Friend Shared Function MakeApng() As Byte()
        Using ms As New MemoryStream
            ms.Write(New Byte() {&H89, &H50, &H4E, &H47, &HD, &HA, &H1A, &HA}, 0, 8)
            ' 2 x 2 pixels, 8 bits per channel, colour type 6 (RGBA), with default compression,
            ' filter and no interlace.
            Chunk(ms, "IHDR", BE(2).Concat(BE(2)).Concat(New Byte() {8, 6, 0, 0, 0}).ToArray)
            ' Two frames, played three times; the test reads back NumPlays 3.
            Chunk(ms, "acTL", BE(2).Concat(BE(3)).ToArray)
            ' An fcTL before IDAT makes the default image the first frame; sequence numbers 0, 1
            ' and 2 run across fcTL, fcTL and fdAT.
            Chunk(ms, "fcTL", FcTL(0, 2, 2, 0, 0, 0))
            Chunk(ms, "IDAT", Zlib(2, 2, {255, 0, 0, 255}))
            Chunk(ms, "fcTL", FcTL(1, 1, 1, 1, 1, 1))            ' blend Over
            ' An fdAT chunk is an IDAT payload preceded by its own sequence number, here 2.
            Chunk(ms, "fdAT", BE(2).Concat(Zlib(1, 1, {0, 0, 255, 255})).ToArray)
            Chunk(ms, "IEND", New Byte() {})
            Return ms.ToArray
        End Using
    End Function

    <Fact>
    Public Sub PictureBox_PlaysApngFrames()
        Dim apng = MakeApng()
        Using pic As New UC_PictureBox
            Assert.True(pic.IsAPNG(apng))
            pic.ImageAPNG(apng)
            Try
                Assert.Equal(2, pic.clsApng.Frames.Length)
                Assert.Equal(3UI, pic.clsApng.acTLChunk.NumPlays)
                Dim first = DirectCast(pic.Image, Bitmap)
                Assert.Equal(New Size(2, 2), first.Size)
                Assert.Equal(Color.Red.ToArgb, first.GetPixel(1, 1).ToArgb)
                ' Frame 1 is blended Over frame 0, so the untouched pixel stays red and the pixel
                ' at (1,1) turns blue.
                Dim second = DirectCast(pic.RenderAPNG(1), Bitmap)
                Assert.Equal(Color.Red.ToArgb, second.GetPixel(0, 0).ToArgb)
                Assert.Equal(Color.Blue.ToArgb, second.GetPixel(1, 1).ToArgb)
            Finally
                pic.StopAnimationAPNG()
            End Try
        End Using
        ' Nine bytes that share only the first four signature bytes are refused.
        Assert.False(New UC_PictureBox().IsAPNG(New Byte() {&H89, &H50, &H4E, &H47, 0, 0, 0, 0, 0}))
    End Sub

    ' A play-once GIF (no loop count; red, then blue) is prepared and drawn in its own box, wherever the box stands.
    ' Position picks the frame that the time reaches: frames take 2 x 16 and 2 x 17 ms, so 10 ms and 70 ms (4 ms into
    ' a second pass) are in the first, 40 ms in the second.
    <Fact>
    Public Sub GifAnimation_PlayOnceGif_PositionAndPaint()
        Dim once = Convert.FromBase64String("R0lGODlhAgACAPAAAP8AAAAAACH5BAAAAAAALAAAAAACAAIAAAIChFEAIfkEAAAAAAAsAAAAAAIAAgCAAAD/AAAAAgKEUQA7")
        Using frm As New Form With {.Width = 300, .Height = 300}, pic As New PictureBox With {.Location = New Point(50, 50), .Size = New Size(100, 100)}
            frm.Controls.Add(pic) : frm.Show()
            Dim anim As New UC_Image_GifAnimation(pic, Image.FromStream(New MemoryStream(once)))
            anim.Paint準備_GifAnimation()
            ' The animation timer is stopped so that only the Position assignments move the frame
            ' during the checks.
            anim.Timer.Stop()
            Assert.Equal(2, anim.FrameCountMax)
            For Each t In {10, 70}
                anim.Position = TimeSpan.FromMilliseconds(t)
                ' FrameCount counts from 1, so 1 is the first frame.
                Assert.Equal(1, anim.FrameCount)
            Next
            anim.Position = TimeSpan.FromMilliseconds(40)
            Assert.Equal(2, anim.FrameCount)
            Using bmp As New Bitmap(100, 100)
                pic.DrawToBitmap(bmp, New Rectangle(0, 0, 100, 100))
                Dim c = bmp.GetPixel(20, 20)
                ' The check only requires a clearly blue pixel from the box as drawn.
                Assert.True(c.B > 200 AndAlso c.R < 100, c.ToString)
            End Using
        End Using
    End Sub

    ' A numeric cell holding text that is no number still starts its edit, under the column's limits.
    <Fact>
    Public Sub NumericCell_EditStartsOnText()
        Using frm As New Form, g As New DataGridView With {.AllowUserToAddRows = False}
            ' The cell holds "x", which is not a number; the editor still opens and takes its
            ' Minimum of 3 from the column.
            g.Columns.Add(New UC_DataGridViewNumericUpDownColumn With {.Name = "n", .Minimum = 3, .Maximum = 1000})
            g.Rows.Add("x")
            frm.Controls.Add(g) : frm.Show()
            g.CurrentCell = g.Rows(0).Cells(0)
            Assert.True(g.BeginEdit(True))
            Assert.Equal(3D, CType(g.EditingControl, NumericUpDown).Minimum)
            g.CancelEdit()
        End Using
    End Sub
End Class
