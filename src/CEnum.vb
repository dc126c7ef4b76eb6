''' <summary>
''' Gathers the program's named constants as nested enums and holds two lists of FileInfomation
''' records, each giving a file's name, last-update text and byte size. Several enums set explicit
''' numbers, so their values act as codes, limits or pixel sizes rather than plain positions.
''' </summary>
Public Class CEnum
#Region " List管理 "
    ''' <summary>
    ''' Both lists start with room for 5000 entries so early adds avoid resizing, and they still
    ''' grow past that. They are instance fields, so each CEnum object owns its own pair.
    ''' </summary>
    Public FileList As List(Of FileInfomation) = New List(Of FileInfomation)(5000)
    Public ImageList As List(Of FileInfomation) = New List(Of FileInfomation)(5000)
#End Region

    Public Enum ExecKind
        ExternalProgram
        ExtentionLink
        ''' <summary>
        ''' Members after an explicit value count up from it, so Help_Main is 11 and
        ''' Help_SlidshowSetting is 24, while ShutDown jumps to 100.
        ''' </summary>
        Help_Global = 10
        Help_Main
        Help_Compare
        Help_CompareSetting
        Help_BadabaseMaintenance
        Help_DatabaseSetting
        Help_ImportConfig
        Help_License
        Help_MakeDirectory
        Help_Propaty
        Help_QuickSearch
        Help_RenameByFolder
        Help_RenameSingle
        Help_ScrollSpeed
        Help_SlidshowSetting
        ShutDown = 100
    End Enum

    Public Enum CompareMethed
        SelfFolder
        vsFolders
        Quick
    End Enum

    Public Enum MoveKind
        SmallPara
        NotImage
        Small
        NotRead
        TrashBox
        Duplex
        ExterPGM
    End Enum
    Public Enum AfterDisposal
        None
        ApplicationTerminate = 2
        Shutdown = 3
    End Enum
    Public Enum ExtentionLink
        ImageViewer
    End Enum
    Public Enum DelAsist
        FileSmallDel
        FileLargeDel
        PixcelSmallDel
        PixcelLargeDel
        CmpHighDel
        CmpLowDel
    End Enum
    Public Enum SoundEffect
        Cation = 1
        Fanfare
        [Error]
        Ready
        Warning
        Question
    End Enum
    Public Enum License
        ''' <summary>
        ''' DownGrade and Invalid follow as -2 and -1, and no member is 0, so a default License
        ''' value matches no name.
        ''' </summary>
        MacInvalid = -3
        DownGrade
        Invalid
        Trial = 1
        Standard
        Professional
        Extreme
        Super
        UnLimited
    End Enum
    Public Enum SlidshowTarget
        Current
        AllImages
    End Enum
    ''' <summary>
    ''' Long is needed because UnLimit lies far above the Int32 range. Super, at 2,100,000,000,
    ''' still fits in Int32, and Standard works out to 100,000,000.
    ''' </summary>
    Public Enum LicenseMaxVolume As Long
        Trial = 20000
        Standard = 10 ^ 8
        Professional = 5 * 10 ^ 8
        Extreme = 10 ^ 9
        Super = 2100000000
        UnLimit = 9220000000000000000
    End Enum
    Public Enum NotImageDisplosalKind
        NotRead = 1
        NotImageFile
        SmallFile
    End Enum

    Public Enum FileDeleteReason
        NotImage = 1
        Small
        NotRead
        TrashBox
        Duplex
    End Enum

    Public Enum DateTimeFormat
        yyyyMMdd_HHmmss
        HHmmss
        yyyyMMdd
        yyyyMMddHHmm
        yyyyMMddHHmmss
        HHmm
        yyyyMMdd_HHmm
    End Enum

    Public Enum LogLvl
        Outline
        Abbre
        Detail
        Debug
    End Enum

    Public Enum MainUndoKind
        FileDelete
        FileMove
        Rename
        MakeDir
        DeleteDir
        RenameDir
    End Enum

    Public Enum DisplayMethod
        Seqence = 1
        Random
    End Enum

    Public Enum Order
        ASC
        DESC
    End Enum

    Public Enum SelectStatus
        [Select] = 1
        Cut
        Paste
        UnSelect
    End Enum

    Public Enum FileModMode
        Create
        Change
        Rename
        Delete
    End Enum

    Public Enum OderNo
        NameAsc
        NameDes
        HeightAsc
        HeightDes
        WidthAsc
        WidthDsc
        SizeAsc
        SizeDsc
        CreateAsc
        CreateDsc
        UpdateAsc
        UpdateDsc
        SpecalAsc
        SpecalDsc
    End Enum

    Public Enum OperationMode
        Propaty
        SlidShow
        ScreenSaver
    End Enum

    Public Enum ThumbnailBoxSize
        [Small] = 1
        Medium
        Large
    End Enum


    Public Enum ImageFormat
        JPG
        JPEG
        PNG
        GIF
        BMP
        TIFF
    End Enum

    Public Enum ContolMode
        None
        Shift
        Ctrl
        Alt
    End Enum

    Public Enum LabelBoxSize
        ''' <summary>
        ''' Every Y member is 32, so the three share one value and converting 32 back to a name
        ''' cannot tell them apart.
        ''' </summary>
        SmallX = 90
        SmallY = 32
        MediumX = 120
        MediumY = 32
        LargeX = 160
        LargeY = 32
    End Enum
    Public Enum PictureBoxSize
        ''' <summary>
        ''' Each X and Y pair gives a width and a height, so Large is 160 by 120.
        ''' </summary>
        SmallX = 90
        SmallY = 68
        MediumX = 120
        MediumY = 90
        LargeX = 160
        LargeY = 120
    End Enum

    ''' <summary>
    ''' Being a structure, an item read from FileList or ImageList is a copy, so a change must be
    ''' stored back into the list. FileSize as Int32 holds sizes only up to 2,147,483,647.
    ''' </summary>
    Structure FileInfomation
        Dim Name As String
        Dim LastUpdate As String
        Dim FileSize As Int32
    End Structure

    Public Enum ControlKey
        None
        Shift
        Ctrl
        Alt
    End Enum

End Class
