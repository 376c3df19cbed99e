''' <summary>
''' Holds six values for one entry (title id, region, block count, folder, data file count and file
''' name), each in a private field behind a get/set property that stores and returns it with no
''' checks. The constructor fills all six at once, and the Serializable attribute lets the object be
''' serialized with these fields.
''' </summary>
<Serializable()> Public Class WadFileInfo

    Private mTitleId As String
    Private mRegion As String
    ''' <summary>
    ''' Kept as a Double, so a fractional block count is stored exactly as given; nothing rounds it
    ''' or checks its range.
    ''' </summary>
    Private mBlocs As Double
    Private mFolder As String
    Private mDataFiles As Integer
    Private mFileName As String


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

    Public Property FileName() As String
        Get
            Return mFileName
        End Get
        Set(ByVal value As String)
            mFileName = value
        End Set
    End Property


    ''' <summary>
    ''' Each argument is copied into its field in the order given, with no validation, so Nothing
    ''' strings or negative counts are kept as they are.
    ''' </summary>
    Public Sub New(ByVal titleIdPar As String, ByVal regionPar As String, ByVal blocsPar As Double, ByVal folderPar As String, ByVal dataFilesPar As Integer, ByVal fileNamePar As String)
        mTitleId = titleIdPar
        mRegion = regionPar
        mBlocs = blocsPar
        mFolder = folderPar
        mDataFiles = dataFilesPar
        mFileName = fileNamePar
    End Sub

End Class
