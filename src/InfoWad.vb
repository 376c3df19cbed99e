Imports System.IO
Imports System.Globalization

''' <summary>
''' Objects that holds basic info about the Emulator WAD files.
''' </summary>
''' <remarks>Should only be used for Nintendo Wii Emulators files!</remarks>
Public Class InfoWad
    Private mTitleId As String
    Private mRegion As String
    ''' <summary>
    ''' Double, but the constructor only ever stores a whole number.
    ''' </summary>
    Private mBlocs As Double
    Private mFolder As String
    Private mDataFiles As Integer
#Region " Properties "
    Public Property TitleId() As String
        Get
            Return mTitleId
        End Get
        Set(ByVal value As String)
            mTitleId = value
        End Set
    End Property
    Public Property Region() As String
        Get
            Return mRegion
        End Get
        Set(ByVal value As String)
            mRegion = value
        End Set
    End Property
    Public Property Blocs() As Double
        Get
            Return mBlocs
        End Get
        Set(ByVal value As Double)
            mBlocs = value
        End Set
    End Property
    Public Property Folder() As String
        Get
            Return mFolder
        End Get
        Set(ByVal value As String)
            mFolder = value
        End Set
    End Property
    Public Property DataFiles() As Integer
        Get
            Return mDataFiles
        End Get
        Set(ByVal value As Integer)
            mDataFiles = value
        End Set
    End Property
#End Region
    ''' <summary>
    ''' Reads only the fixed header offsets and never the whole file. Any exception is caught here,
    ''' so a missing or unreadable file leaves Nothing strings and zero numbers. A failure partway
    ''' keeps the values already set.
    ''' </summary>
    Public Sub New(ByVal fileName As String)
        ' To speed up the process of reading wad's appropriate information 
        ' use FileStream and use the offset only to get data directly, 
        ' instead of reading the entier file 
        Try
            Using fs As New FileStream(fileName, FileMode.Open, FileAccess.Read)
                Dim myShortBuffer() As Byte
                Dim usFilesCount As UShort
                Dim iFilesNumber As Integer
                Dim ubCompressionFlag As Byte
                Dim ulFileSize As UInt32
                Dim ulSumSize As UInt32 = 0

                ' This single buffer is reused for every read. A read shorter than four bytes
                ' leaves the rest of the buffer from the previous read.
                myShortBuffer = New Byte(3) {}

                ' Get Game Folder (Real Offset: in hex 0x0c1c = 3100)
                ' In some Emulators this means Game ID (its uploads ex.)
                fs.Seek(3100, SeekOrigin.Begin)
                fs.Read(myShortBuffer, 0, 4)

                'Build Folder string..
                mFolder = String.Format(CultureInfo.InvariantCulture, "{0}{1}{2}{3}", myShortBuffer(0).ToString("X", CultureInfo.InvariantCulture).PadLeft(2, "0"c), _
                                        myShortBuffer(1).ToString("X", CultureInfo.InvariantCulture).PadLeft(2, "0"c), _
                                        myShortBuffer(2).ToString("X", CultureInfo.InvariantCulture).PadLeft(2, "0"c), _
                                        myShortBuffer(3).ToString("X", CultureInfo.InvariantCulture).PadLeft(2, "0"c))

                ' Get Title ID (Real Offset: in hex 0x0c20 = 3104)
                fs.Seek(3104, SeekOrigin.Begin)
                ' The same four bytes give both the printable title code and the second hex half
                ' of Folder. For example, 52 53 42 45 gives "RSBE" and Folder "xxxxxxxx\52534245".
                fs.Read(myShortBuffer, 0, 4)

                ' Build TitleID string..
                mTitleId = String.Format(CultureInfo.InvariantCulture, "{0}{1}{2}{3}", Convert.ToChar(myShortBuffer(0)), Convert.ToChar(myShortBuffer(1)), _
                                         Convert.ToChar(myShortBuffer(2)), Convert.ToChar(myShortBuffer(3)))

                ' Build Folder string..
                mFolder += String.Format(CultureInfo.InvariantCulture, "\{0}{1}{2}{3}", myShortBuffer(0).ToString("X", CultureInfo.InvariantCulture).PadLeft(2, "0"c), _
                                        myShortBuffer(1).ToString("X", CultureInfo.InvariantCulture).PadLeft(2, "0"c), _
                                        myShortBuffer(2).ToString("X", CultureInfo.InvariantCulture).PadLeft(2, "0"c), _
                                        myShortBuffer(3).ToString("X", CultureInfo.InvariantCulture).PadLeft(2, "0"c))

                ' Get Region (Real Offset: in hex 0x0e9c = 3740)
                fs.Seek(3740, SeekOrigin.Begin)
                fs.Read(myShortBuffer, 0, 2)

                ' Get Region and check its values..
                Select Case Convert.ToUInt16((myShortBuffer(0) * &H100) + myShortBuffer(1))
                    ' Region is a big-endian 16-bit value, so bytes 00 02 give 2, which means PAL.
                    Case 0
                        mRegion = "NTSC-J"
                    Case 1
                        mRegion = "NTSC-U"
                    Case 2
                        mRegion = "PAL"
                    Case 3
                        mRegion = "Region Free"
                    Case Else
                        mRegion = "Unknown"
                End Select

                ' Get Data Files Count (Real Offset: in hex 0x0ede = 3806)
                ' ignore the 64 bytes that follow the region
                fs.Seek(64, SeekOrigin.Current)
                ' The region read leaves the position at 3742, and the 64-byte skip lands on 3806.
                ' Four bytes are read, but only the first two form the big-endian count.
                fs.Read(myShortBuffer, 0, 4)

                ' Decode number of Data Files
                usFilesCount = Convert.ToUInt16((myShortBuffer(0) * &H100) + myShortBuffer(1))
                ' This is set before the entry loop, so the count survives even if reading the
                ' entries fails.
                mDataFiles = usFilesCount

                ' Ignore 2 bytes
                fs.Seek(2, SeekOrigin.Current)

                ' Each content entry takes 36 bytes (6 skipped, 1 flag, 5 skipped, 4 size, 20
                ' skipped). A count of 0 skips the loop, so Blocs ends up as 1. CInt rounds half
                ' to even: a 196608-byte sum is 1.5 units of 0x20000, which gives 2 + 1 = 3
                ' blocks. A 65536-byte sum is 0.5, which gives 0 + 1 = 1.
                For iFilesNumber = 0 To usFilesCount - 1
                    ' Ignore 6 bytes
                    fs.Seek(6, SeekOrigin.Current)

                    ' Get Compression Flag
                    fs.Read(myShortBuffer, 0, 1)

                    ' Convert Compression Flag
                    ubCompressionFlag = myShortBuffer(0)

                    ' Ignore 5 bytes
                    fs.Seek(5, SeekOrigin.Current)

                    ' Get File total Size Flag
                    fs.Read(myShortBuffer, 0, 4)

                    ' Convert FileSize
                    ulFileSize = Convert.ToUInt32(Math.Round((myShortBuffer(0) * &H100 ^ 3) + (myShortBuffer(1) * &H10000) + (myShortBuffer(2) * &H100) + myShortBuffer(3)))

                    ' Sum all Perfect Sized Files (0 Compressed Flag)
                    If (ubCompressionFlag = 0) Then
                        ulSumSize += ulFileSize
                    End If

                    ' Ignore 20 bytes
                    fs.Seek(20, SeekOrigin.Current)
                Next

                ' Calculates Blocks from sum of perfect sized files 
                ' from being stored in a total of Blocks multiple of  0x20000 (131072)...
                ' Total Real size divided by Total Blocks and a aditional one should deliver the global
                ' space of bytes the game is using in your emulator wad file (if its a Wii one).
                mBlocs = CInt(ulSumSize / &H20000) + 1.0
            End Using
        Catch ex As FileNotFoundException
        Catch ex As Exception
        End Try
    End Sub
End Class
