' Stand-in for Visual Basic's file functions (Microsoft.VisualBasic.FileSystem): FreeFile, FileOpen,
' LineInput, EOF, PrintLine and FileClose. Mono's versions always read and write UTF-8, whereas the
' program's own platform uses the ANSI code page of the current culture (Shift_JIS under ja-JP),
' the encoding in which the program's StreamWriters write the files these functions read back.
' Compiled into Stock1's root namespace, so the project's unqualified calls resolve here first.
Imports System.Collections.Generic
Imports System.Globalization
Imports System.IO
Imports System.Text

Module VbFileFunctions
    Private ReadOnly openFiles As New Dictionary(Of Integer, Object)

    Private Function AnsiEncoding() As Encoding
        Return Encoding.GetEncoding(CultureInfo.CurrentCulture.TextInfo.ANSICodePage)
    End Function

    Public Function FreeFile() As Integer
        Dim number As Integer = 1
        While openFiles.ContainsKey(number)
            number += 1
        End While
        Return number
    End Function

    Public Sub FileOpen(ByVal FileNumber As Integer, ByVal FileName As String, ByVal Mode As OpenMode)
        If openFiles.ContainsKey(FileNumber) Then Throw New IOException("File already open")
        Select Case Mode
            Case OpenMode.Input
                openFiles(FileNumber) = New StreamReader(FileName, AnsiEncoding(), False)
            Case OpenMode.Output, OpenMode.Append
                openFiles(FileNumber) = New StreamWriter(FileName, Mode = OpenMode.Append, AnsiEncoding())
            Case Else
                Throw New NotSupportedException(Mode.ToString)
        End Select
    End Sub

    ' Reads up to CR, LF or CR LF; throws past the end of the file.
    Public Function LineInput(ByVal FileNumber As Integer) As String
        Dim line As String = CType(openFiles(FileNumber), StreamReader).ReadLine()
        If line Is Nothing Then Throw New EndOfStreamException("Input past end of file")
        Return line
    End Function

    Public Function EOF(ByVal FileNumber As Integer) As Boolean
        Return CType(openFiles(FileNumber), StreamReader).Peek() = -1
    End Function

    Public Sub PrintLine(ByVal FileNumber As Integer, ByVal Output As Object)
        CType(openFiles(FileNumber), StreamWriter).Write(CStr(Output) & vbCrLf)
    End Sub

    Public Sub FileClose(ByVal FileNumber As Integer)
        If openFiles.ContainsKey(FileNumber) Then
            CType(openFiles(FileNumber), IDisposable).Dispose()
            openFiles.Remove(FileNumber)
        End If
    End Sub
End Module
