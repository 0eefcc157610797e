' Stand-in for Scripting.FileSystemObject (the Scripting runtime, a Windows COM library): the members
' that csvmove calls, on System.IO. The text files it opens are StreamWriters, which have WriteLine and Close.
Namespace Scripting
    Public Class FileSystemObject
        Public Function FileExists(ByVal FileSpec As String) As Boolean
            Return IO.File.Exists(FileSpec)
        End Function

        ' IOMode 8 opens for appending; the others that csvmove never passes write from the start.
        Public Function OpenTextFile(ByVal FileName As String, ByVal IOMode As Integer) As IO.StreamWriter
            Return New IO.StreamWriter(FileName, IOMode = 8)
        End Function

        Public Function CreateTextFile(ByVal FileName As String) As IO.StreamWriter
            Return New IO.StreamWriter(FileName)
        End Function
    End Class
End Namespace
