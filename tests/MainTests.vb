Imports System.ComponentModel
Imports System.IO
Imports System.Reflection

''' <summary>
''' The window's jobs, raised on Main as the system raises them.
''' </summary>
Public Class MainTests
    Implements IDisposable

    Private ReadOnly mFolder As String = NewFolder()
    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test gets its own window and temporary
    ''' folder; the constructor shows the window so its controls exist before any handler runs.
    ''' </summary>
    Private ReadOnly mForm As New Main

    Public Sub New()
        mForm.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        mForm.Dispose()
    End Sub

    Private ReadOnly Property Grid() As DataGridView
        Get
            Return CType(mForm.Controls("uxDataGridView"), DataGridView)
        End Get
    End Property

    Private Function Raise(ByVal handler As String, ByVal e As EventArgs) As EventArgs
        ' Invokes Form's protected On-method by name; the call dispatches to Main's override, and
        ' returning e lets callers read what the handler set, such as Effect.
        GetType(Form).GetMethod(handler, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(mForm, {e})
        Return e
    End Function

    Private Sub Drop(ParamArray paths As String())
        Raise("OnDragDrop", New DragEventArgs(New DataObject(DataFormats.FileDrop, paths), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
    End Sub

    Private Function Row(ByVal index As Integer) As String
        ' Convert.ToString turns an empty cell into an empty string, so a row reads as its cell
        ' values joined by bars in column order.
        Return String.Join("|", Grid.Rows(index).Cells.Cast(Of DataGridViewCell).Select(Function(c) Convert.ToString(c.Value)))
    End Function

    <Fact>
    Public Sub StartShowsCaptionAndEmptyList()
        Assert.StartsWith("WAD Informer v", mForm.Text)
        Assert.True(mForm.AllowDrop)
        Assert.Equal(0, Grid.RowCount)
        Assert.Equal("0", mForm.Controls("labelWADs").Text)
    End Sub

    <Fact>
    Public Sub DroppedWadFilesBecomeRows()
        ' a.wad has 196608 unflagged bytes, 1.5 units rounding to 2, plus one block gives 3;
        ' b.WAD's 655360 bytes are 5 units, so 6. The .txt file is skipped, and the upper-case
        ' extension is accepted.
        Drop(WriteWad(Path.Combine(mFolder, "a.wad"), "RSBE", 1, {0, 196608}, {1, 999999}),
             WriteWad(Path.Combine(mFolder, "b.WAD"), "RMCP", 2, {0, 655360}),
             WriteWad(Path.Combine(mFolder, "notes.txt"), "XXXX", 0))
        Assert.Equal(2, Grid.RowCount)
        Assert.Equal("RSBE|NTSC-U|3|00010001\52534245|2|a.wad", Row(0))
        Assert.Equal("RMCP|PAL|6|00010001\524D4350|1|b.WAD", Row(1))
        ' Two rows give the plural label; the folder test below checks the singular one.
        Assert.Equal("2 WADs", mForm.Controls("labelWADs").Text)
    End Sub

    <Fact>
    Public Sub DroppedFolderReplacesListWithItsTopLevelWads()
        Drop(WriteWad(Path.Combine(mFolder, "a.wad"), "RSBE", 1), WriteWad(Path.Combine(mFolder, "b.wad"), "RMCP", 2))
        Dim dropped As String = Path.Combine(mFolder, "games")
        WriteWad(Path.Combine(dropped, "c.WAD"), "HAAA", 3)
        WriteWad(Path.Combine(dropped, "c.txt"), "HAAA", 3)
        WriteWad(Path.Combine(dropped, "sub", "d.WAD"), "HBBB", 3)
        ' Only c.WAD, directly in the folder, is listed; the text file and the subfolder's WAD are
        ' not, and the two earlier rows are gone.
        Drop(dropped)
        Assert.Equal(1, Grid.RowCount)
        Assert.Equal("HAAA|Region Free|1|00010001\48414141|0|c.WAD", Row(0))
        Assert.Equal("1 WAD", mForm.Controls("labelWADs").Text)
    End Sub

    <Fact>
    Public Sub SortOrdersRowsByColumnBothWays()
        Drop(WriteWad(Path.Combine(mFolder, "a.wad"), "RMCP", 1, {0, 655360}),
             WriteWad(Path.Combine(mFolder, "b.wad"), "HAAA", 1),
             WriteWad(Path.Combine(mFolder, "c.wad"), "WCCX", 1, {0, 262144}))
        Grid.Sort(Grid.Columns("Blocs"), ListSortDirection.Ascending)
        ' Blocks here are 6 for a, 1 for b and 3 for c (262144 is 2 units), so ascending gives b,
        ' c, a.
        Assert.Equal({"b.wad", "c.wad", "a.wad"}, Enumerable.Range(0, 3).Select(Function(i) Grid.Rows(i).Cells("FileName").Value))
        Grid.Sort(Grid.Columns("Blocs"), ListSortDirection.Descending)
        Assert.Equal({"a.wad", "c.wad", "b.wad"}, Enumerable.Range(0, 3).Select(Function(i) Grid.Rows(i).Cells("FileName").Value))
    End Sub

    <Fact>
    Public Sub SortTakesTheEmptyTitleOfAnUnreadableFile()
        ' The missing path still gets a row, but it has no title to sort by.
        Drop(Path.Combine(mFolder, "missing.wad"), WriteWad(Path.Combine(mFolder, "a.wad"), "RMCP", 1))
        Grid.Sort(Grid.Columns("TitleId"), ListSortDirection.Ascending)
        Assert.Equal("missing.wad", Grid.Rows(0).Cells("FileName").Value)
    End Sub

    <Fact>
    Public Sub DragEnterCopiesFilesOnly()
        ' The file drop starts at None and the text drop at Copy, so each assertion shows that the
        ' handler changed the effect.
        Dim files As New DragEventArgs(New DataObject(DataFormats.FileDrop, {"a.wad"}), 0, 0, 0, DragDropEffects.All, DragDropEffects.None)
        Dim text As New DragEventArgs(New DataObject(DataFormats.Text, "a.wad"), 0, 0, 0, DragDropEffects.All, DragDropEffects.Copy)
        Assert.Equal(DragDropEffects.Copy, CType(Raise("OnDragEnter", files), DragEventArgs).Effect)
        Assert.Equal(DragDropEffects.None, CType(Raise("OnDragEnter", text), DragEventArgs).Effect)
    End Sub

    <Fact>
    Public Sub EscapeClosesTheWindow()
        Raise("OnKeyDown", New KeyEventArgs(Keys.Escape))
        Assert.True(mForm.IsDisposed)
    End Sub

    <Fact>
    Public Sub FilenameColumnTakesTheWidthLeft()
        Drop(WriteWad(Path.Combine(mFolder, "a.wad"), "RSBE", 1))
        mForm.Width += 200
        ' Growing the form by 200 widens the grid, and the file name column must follow it rather
        ' than keep its first width.
        Assert.Equal(Grid.Width - 340 - 3, Grid.Columns("FileName").Width)
    End Sub
End Class
