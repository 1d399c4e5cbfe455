''' <summary>
''' Shared value types for the comparison: the binary outcome, per-pair comparison flags, progress
''' text for the BackgroundWorker, one report row, and an Integer-only structure shaped like Win32
''' SYSTEM_INFO.
''' </summary>
Public Enum BinaryResult As Integer
    Match = 0
    NotMatch = 1
    Fail = 2
End Enum

''' <summary>
''' True means that property matched; Binary holds a BinaryResult value.
''' </summary>
Public Structure CompResult
    Public FileSize As Boolean
    Public LastWriteTime As Boolean
    Public Binary As Integer
End Structure

Public Structure MessageInfo
    Public MainMsg As String
    Public SubMsg As String
    Public ProgressMsg As String
End Structure

''' <summary>
''' One report row; empty date and size strings mark the side where the file is absent.
''' </summary>
Public Structure ResultInfo
    Public strFileName As String
    Public strDateTime1 As String
    Public strFileSize1 As String
    Public strDateTime2 As String
    Public strFileSize2 As String
    Public strCheckResult As String
End Structure

Friend Structure SYSTEM_INFO
    Public dwOemID As Integer
    Public dwPageSize As Integer
    Public lpMinimumApplicationAddress As Integer
    Public lpMaximumApplicationAddress As Integer
    Public dwActiveProcessorMask As Integer
    Public dwNumberOfProcessors As Integer
    Public dwProcessorType As Integer
    Public dwAllocationGranularity As Integer
    Public dwReserved As Integer
End Structure
