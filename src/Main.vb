#Region " Option Statements "

Option Explicit On
Option Infer Off
Option Strict On

#End Region

#Region " Imports "

Imports System.Globalization
Imports System.IO

#End Region

Partial Public Class Main

#Region " Attributes "

#Region " SortableListCollection "
    ''' <summary>
    ''' This single list is reused and cleared on every drop, so the grid shows only the latest
    ''' drop.
    ''' </summary>
    Dim mWADFileInfoList As New SortableListCollection(Of WadFileInfo)
#End Region

#End Region

#Region " Methods "

#Region " Common "

    ''' <summary>
    ''' Handle DragDrop event.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Main_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragDrop
        ' Any exception here empties both the grid and the list, so one failing entry discards the
        ' whole drop.
        Try
            ' Set Wait Cursor
            Me.Cursor = Cursors.WaitCursor
            ' Test if dragged object is Files (DataFormat.FileDrop)...
            If e.Data.GetDataPresent(DataFormats.FileDrop) Then
                ' Clear collection
                mWADFileInfoList.Clear()
                ' Declare string array holding all files
                Dim myFiles() As String
                ' Get files
                myFiles = CType(e.Data.GetData(DataFormats.FileDrop), String())
                ' Process files
                For Each filePath As String In myFiles
                    ' Only the top level of a dropped folder is searched. Subfolders are ignored.
                    If My.Computer.FileSystem.DirectoryExists(filePath) Then
                        For Each fileInfo As IO.FileInfo In GetFiles(filePath, "*.WAD")
                            Dim myInfoWad As New InfoWad(My.Computer.FileSystem.CombinePath(filePath, fileInfo.Name))
                            mWADFileInfoList.Add(New WadFileInfo(myInfoWad.TitleId, myInfoWad.Region, myInfoWad.Blocs, myInfoWad.Folder, myInfoWad.DataFiles, fileInfo.Name))
                        Next
                    Else
                        ' The extension test ignores case. Dropped files with other extensions are
                        ' skipped without notice.
                        If My.Computer.FileSystem.GetFileInfo(filePath).Extension.ToUpper(CultureInfo.InvariantCulture) = ".WAD" Then
                            Dim myInfoWad As New InfoWad(filePath)
                            mWADFileInfoList.Add(New WadFileInfo(myInfoWad.TitleId, myInfoWad.Region, myInfoWad.Blocs, myInfoWad.Folder, myInfoWad.DataFiles, My.Computer.FileSystem.GetName(filePath)))
                        End If
                    End If
                Next
                ' Bind data to DataGridView uxDataGridView
                With uxDataGridView
                    ' Assigning the same list instance again would not rebind. Resetting to
                    ' Nothing first makes the grid regenerate its columns and rows.
                    .DataSource = Nothing
                    ' This statement is needed for performance reason!
                    .DataSource = mWADFileInfoList
                    ' Set Columns if Rows Number is higher than Zero (0)...
                    If mWADFileInfoList.Count <> 0 Then
                        .Columns(0).HeaderText = "Title ID"
                        .Columns(1).HeaderText = "Region"
                        .Columns(1).ReadOnly = True
                        .Columns(2).HeaderText = "Blocks"
                        .Columns(2).ReadOnly = True
                        .Columns(3).HeaderText = "Folder"
                        .Columns(3).ReadOnly = True
                        .Columns(4).HeaderText = "Data Files"
                        .Columns(4).ReadOnly = True
                        .Columns(5).HeaderText = "Filename"
                        .Columns(5).ReadOnly = True
                        ' Adjust params to display Formaster Grid
                        AdjustDataGridViewColWidth()
                    End If
                    ' The label reads "0 WAD" or "1 WAD", then "2 WADs" and up.
                    .Refresh()
                    ' Display total WADs parsed...
                    labelWADs.Text = _
                    String.Format(CultureInfo.InvariantCulture, "{0} WAD{1}", .RowCount, If(.RowCount < 2, String.Empty, "s"))
                End With
            End If
        Catch ex As Exception
            ' Reset Data Grid View
            With uxDataGridView
                .DataSource = Nothing
                .Refresh()
            End With
            ' Clear collection
            mWADFileInfoList.Clear()
            ' Reset the count to match the emptied grid and show why the drop failed
            labelWADs.Text = "0 WAD"
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Set Default Cursor
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Handle DragEnter event.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Main_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragEnter
        ' Check if dragged object is FileDrop...
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            ' Without a Copy effect the DragDrop event is never raised.
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    ''' <summary>
    ''' Form Load
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>
    ''' </remarks>
    Private Sub Main_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Set Main Form's caption
        Me.Text = String.Format(CultureInfo.InvariantCulture, "{0} v{1}.{2}.{3}", My.Application.Info.Title, My.Application.Info.Version.Major, My.Application.Info.Version.Minor, My.Application.Info.Version.Build)
        ' Set Form Drag'n Drop Property Value to True...
        Me.AllowDrop = True
        ' Set Form Key Preview
        Me.KeyPreview = True
        ' Call Prepare DataGridView Method
        PrepareDataGridView()
    End Sub

    ''' <summary>
    ''' KeyDown event.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Main_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Close form if escape key is pressed
        If e.KeyCode = Keys.Escape Then Me.Close()
    End Sub

    ''' <summary>
    ''' SizeChanged event.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Main_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        ' Adjust DataGridView column's width
        AdjustDataGridViewColWidth()
    End Sub

    ''' <summary>
    ''' Prepare DataGridView properties.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub PrepareDataGridView()
        With uxDataGridView
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .AllowUserToOrderColumns = True
            .AllowUserToResizeRows = False
            ' Must stay True, because headers are assigned by index after binding.
            .AutoGenerateColumns = True
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
            .ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
            .MultiSelect = False
            ' With the grid editable, only the Title ID column remains writable once the others
            ' are made ReadOnly.
            .ReadOnly = False
            .RowHeadersVisible = False
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(255, 255, 217)
            .RowsDefaultCellStyle.BackColor = Color.FromArgb(217, 234, 255)
        End With
    End Sub


    ''' <summary>
    ''' Get the Files of a folder that match the given search pattern.
    ''' </summary>
    ''' <param name="path">The folder path.</param>
    ''' <param name="fileExtension">The File Extension search pattern.</param>
    ''' <returns>Files information as System.IO.FileInfo</returns>
    ''' <remarks></remarks>
    Private Function GetFiles(ByVal path As String, ByVal fileExtension As String) As System.IO.FileInfo()
        Try
            Dim di As New System.IO.DirectoryInfo(path)
            Return di.GetFiles(fileExtension)
        Catch dnfEx As DirectoryNotFoundException
            ' Callers get an empty array when the folder can't be read, so the rest of a drop
            ' is still listed.
            Return New System.IO.FileInfo() {}
        Catch ex As Exception
            Return New System.IO.FileInfo() {}
        End Try
    End Function

    ''' <summary>
    ''' Resize column width according to form's client area.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub AdjustDataGridViewColWidth()
        With uxDataGridView
            ' Columns may not exist before the first bind, and SizeChanged can fire then. Indexing
            ' them with no rows would throw.
            If Not uxDataGridView.RowCount = 0 Then
                .Columns(0).Width = 50
                .Columns(1).Width = 70
                .Columns(2).Width = 50
                .Columns(3).Width = 120
                .Columns(4).Width = 50
                Dim intOffset As Integer
                ' Reserves 20 px for the vertical scrollbar when not all rows fit, otherwise 3 px.
                ' For example, 793 - (50+70+50+120+50) - 3 = 450 for the file name column.
                If Not .DisplayedRowCount(True) = .RowCount Then
                    intOffset = 20
                Else
                    intOffset = 3
                End If
                .Columns(5).Width = _
                uxDataGridView.Width - _
                        (.Columns(0).Width + _
                         .Columns(1).Width + _
                         .Columns(2).Width + _
                         .Columns(3).Width + _
                         .Columns(4).Width) - _
                         intOffset
            End If
        End With
    End Sub

#End Region

#End Region

End Class
