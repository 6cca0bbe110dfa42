' Holds the logger's shared module-level state. It defines structures for OPC servers, groups,
' per-group tag name lists and read-back tag values, plus public arrays of them in two parallel
' sets, one suffixed Conn and one suffixed Temp. It also holds the CSV and SQL log folder paths,
' the disk-space threshold and the license type. The value arrays are declared without a size and
' must be ReDim'd before they are indexed.
Option Strict On
Option Explicit On
Module Mod_OPC_Client
    Public Structure OPCGroup
        Dim Name As String
        Dim UpdateRate As Integer
        Dim DeadBand As Integer
        Dim Description As String
        Dim Active As Boolean
        Dim IndexID As Integer
        Dim IndexGrp As Integer
    End Structure

    Public Structure OPCReadback
        Dim Name As String
        Dim ItemValue As String
        Dim Qualities As Integer
        Dim TimeStamps As String
        Dim Active As Boolean
    End Structure

    Public Structure OPCServer
        Dim Name As String
        Dim Connected As Boolean
        Dim Nodename As String
        Dim IndexID As Integer
    End Structure

    Public Structure OPCTag
        Dim Name() As String
    End Structure
    Public Const MINDISK_STOPLOGGER As Integer = 10
    Public Const MAX_OPCSERVER_CONNECTION As Integer = 1
    Public Const MAX_OPC_GROUP As Integer = 1
    Public Const MAX_OPC_TAG_LITE As Integer = 10
    Public Const MAX_OPC_TAG_PRO As Integer = 100
    ''' <summary>
    ''' Both log folders are subfolders of the application's startup directory.
    ''' </summary>
    Public mFolder As String = Application.StartupPath & "\" & "CSVLog"
    Public mSQL_Folder As String = Application.StartupPath & "\" & "SQLLog"
    ''' <summary>
    ''' Starts at the MINDISK_STOPLOGGER threshold.
    ''' </summary>
    Public mDiskMin As Long = MINDISK_STOPLOGGER
    Public mDiskMinActive As Boolean = False
    Public mCurrDiskSpace As String
    ''' <summary>
    ''' Nothing assigned to an Integer gives 0, which matches LICENSE_TYPE.Lite.
    ''' </summary>
    Public LicType As Integer = Nothing

    Public Enum LICENSE_TYPE
        Lite = 0
        Professional = 1
    End Enum

    ''' <summary>
    ''' VB array bounds are inclusive, so a bound of 1 gives two slots, indices 0 and 1.
    ''' </summary>
    Public OPCServerConn(MAX_OPCSERVER_CONNECTION) As OPCServer
    Public OPCGroupConn(MAX_OPC_GROUP) As OPCGroup
    Public OPCTagConn(MAX_OPC_GROUP) As OPCTag
    Public OPCTagValue() As OPCReadback

    Public OPCServerTemp(MAX_OPCSERVER_CONNECTION) As OPCServer
    Public OPCGroupTemp(MAX_OPC_GROUP) As OPCGroup
    Public OPCTagTemp(MAX_OPC_GROUP) As OPCTag
    Public OPCTagValueTemp() As OPCReadback

End Module
