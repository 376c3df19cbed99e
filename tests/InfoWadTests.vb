Imports System.IO

''' <summary>
''' Each test reads headers that WriteWad builds in a fresh temporary folder, so file names only
''' need to be unique within one test.
''' </summary>
Public Class InfoWadTests
    Private ReadOnly mFolder As String = NewFolder()

    <Theory>
    <InlineData(0, "NTSC-J")>
    <InlineData(1, "NTSC-U")>
    <InlineData(2, "PAL")>
    <InlineData(3, "Region Free")>
    <InlineData(9, "Unknown")>
    Public Sub RegionCodeNamesTheRegion(ByVal code As Integer, ByVal expected As String)
        ' Only the region byte changes between cases, and a code outside 0 to 3 falls back to
        ' Unknown.
        Assert.Equal(expected, New InfoWad(WriteWad(Path.Combine(mFolder, "r.wad"), "RSBE", code)).Region)
    End Sub

    <Fact>
    Public Sub BlocksCountOnlyUnflaggedEntriesRoundedHalfToEven()
        ' 1.5 units of 0x20000 round to 2, 0.5 to 0; each gets one block more.
        Assert.Equal(3.0, New InfoWad(WriteWad(Path.Combine(mFolder, "a.wad"), "RSBE", 1, {0, 131072}, {1, 999999}, {0, 65536})).Blocs)
        Assert.Equal(1.0, New InfoWad(WriteWad(Path.Combine(mFolder, "b.wad"), "RSBE", 1, {0, 65536})).Blocs)
        ' A file with no entries still counts one block, unlike the missing file below, which
        ' stays at zero.
        Assert.Equal(1.0, New InfoWad(WriteWad(Path.Combine(mFolder, "c.wad"), "RSBE", 1)).Blocs)
    End Sub

    <Fact>
    Public Sub MissingOrShortFileKeepsWhatCouldBeRead()
        Dim missing As New InfoWad(Path.Combine(mFolder, "none.wad"))
        Assert.Null(missing.TitleId)
        Assert.Null(missing.Folder)
        Assert.Equal(0.0, missing.Blocs)

        Dim shortPath As String = Path.Combine(mFolder, "short.wad")
        ' Keeping 3108 bytes leaves the folder and title fields but cuts off the region and all
        ' entries, so reading must stop without throwing.
        File.WriteAllBytes(shortPath, File.ReadAllBytes(WriteWad(shortPath, "RMCP", 2)).Take(3108).ToArray())
        Dim shortWad As New InfoWad(shortPath)
        Assert.Equal("RMCP", shortWad.TitleId)
        Assert.Equal("00010001\524D4350", shortWad.Folder)
    End Sub
End Class
