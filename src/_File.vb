' Opens, reads, writes and closes a numbered file for the path in FileName through the Visual
' Basic file-number functions. Callers set FileName, open a file number, use the read or write
' calls, then close that number. The open calls report failures through ShowError and return False
' rather than throwing.
Imports Microsoft.Win32
Public Class _File
    'Class for file operations
    Public FileName As String
    Public Function Read() As String
        ' Uses Findex, which this class does not declare rather than a parameter, so it must equal
        ' the number the file was opened with. The line is upper-cased and trimmed.
        Return UCase(LineInput(Findex)).Trim
    End Function
    Public Function OpenFileforReading(ByVal Findex As Integer) As Boolean
        Try
            FileOpen(Findex, FileName, OpenMode.Input, OpenAccess.Read)
            Return True
        Catch ex As Exception
            ShowError(ex.Message)
            Return False
        End Try
    End Function
    Public Function OpenFileforWriting(ByVal Findex As Integer) As Boolean
        Try
            FileOpen(Findex, FileName, OpenMode.Output, OpenAccess.Write)
            Return True
        Catch ex As Exception
            ShowError(ex.Message)
            Return False
        End Try
    End Function
    Public Function Write(ByVal str As String)
        PrintLine(Findex, str)
    End Function

    Public Function WriteLogFile(ByVal LogIndex As Integer, ByVal str As String)
        PrintLine(LogIndex, str)
    End Function
    Public Function CloseFile(ByVal Findex As Integer)
        FileClose(Findex)
    End Function

    Public Function OpenLogFileforWriting(ByVal Findex As Integer) As Boolean
        Try
            ' Append mode keeps earlier log lines and adds new ones at the end.
            FileOpen(Findex, FileName, OpenMode.Append, OpenAccess.Write)
            Return True
        Catch ex As Exception
            ShowError(ex.Message)
            Return False
        End Try
    End Function
    Public Function CheckFileSize() As Long
        ' Reads the length of the file named by FileName, which need not be open.
        CheckFileSize = FileSystem.FileLen(FileName)
    End Function
End Class
