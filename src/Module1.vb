' Moves files from a source folder to a destination folder, with both folders and a maximum file
' count read from GetPath.xml. Main loads the settings into module fields, then FunIsCSVExist
' decides whether to move and FunCheckForCopy does the moving through the Win32 MoveFile call.
' Every error path goes through ErrorDescription, which appends to ErrorLog.txt and ends the
' program, so the first logged error stops all further work.
Imports MSXML2
Imports System.Data.SqlClient
Imports Scripting

Module Module1
    Dim bSuccess As Boolean
    Dim FileName As String
    Dim lstSourceFile As String
    Dim lstDestFile As String
    Dim lstDestn As String
    Dim lstSource As String
    Dim lstDestnPath As String
    Dim lstSourcePath As String
    Dim objNodeList As IXMLDOMNodeList
    Dim objSrcNode As IXMLDOMNode
    Dim objDstNode As IXMLDOMNode
    Dim objFileNode As IXMLDOMNode
    Dim iCount As Integer
    Dim lintFileCount As Integer

    Private Declare Function MoveFile% Lib "kernel32" Alias "MoveFileA" (ByVal lpExistingFileName$, ByVal lpNewFileName$)

    Dim xmlDoc As New DOMDocument30

    Sub Main()
        ' Because of Resume Next, a missing node or bad count skips the failing lines and is only
        ' noticed by the single Err check below.
        On Error Resume Next

        'Load All Directories To be copied..........
        xmlDoc.load("GetPath.xml")

        objNodeList = xmlDoc.selectNodes("//Path")
        objSrcNode = xmlDoc.selectSingleNode("//SourcePath")
        objDstNode = xmlDoc.selectSingleNode("//DestnPath")
        objFileNode = xmlDoc.selectSingleNode("//FileCount")
        lstSource = objSrcNode.text
        lstDestn = objDstNode.text
        ' FileCount caps how many files one run moves.
        lintFileCount = CInt(objFileNode.text)

        If Err.Number <> 0 Then
            ErrorDescription(Err.Description, "Xml Integration")
        End If

        FunIsCSVExist()

    End Sub

    Public Sub FunIsCSVExist()
        On Error Resume Next

        lstSourceFile = Dir(lstSource)
        lstDestFile = Dir(lstDestn)

        'Make Sure that csv Exists in the source Finally
        If lstDestFile = Nothing And lstSourceFile <> Nothing Then
            FunCheckForCopy()
        End If

        If Err.Number <> 0 Then
            ErrorDescription(Err.Description, "Checking destination folder")
        End If

    End Sub

    Public Sub FunCheckForCopy()
        iCount = 0
        On Error Resume Next
        FileName = Dir(lstSource)
        Do While FileName <> Nothing
            ' The name is appended directly to the configured text, so SourcePath and DestnPath
            ' must end with a folder separator.
            lstSourcePath = lstSource & FileName
            lstDestnPath = lstDestn & FileName
            ' With FileCount 3 and five matching files, the loop exits after three moves.
            If iCount >= lintFileCount Then
                Exit Do
            End If

            'Copying Records
            bSuccess = APIFileMove(lstSourcePath, lstDestnPath, True)
            If Not bSuccess Then ErrorDescription("Could not move " & lstSourcePath & " to " & lstDestnPath, "Checking First File for moveing")

            iCount = iCount + 1
            ' Dir with no argument continues the search started above.
            FileName = Dir
        Loop

        If Err.Number <> 0 Then
            ErrorDescription(Err.Description, "Checking First File for moveing")
        End If

    End Sub

    Public Function APIFileMove(ByVal src As String, ByVal dest As String, ByVal FailIfDestExists As Boolean) As Boolean

        ' MoveFile returns nonzero on success.
        APIFileMove = MoveFile(src, dest) > 0
    End Function

    Public Sub ErrorDescription(ByVal Erordesc, ByVal ErSource)

        Dim objFileSys, objFile
        Dim FileName As String

        objFileSys = New Scripting.FileSystemObject

        FileName = "ErrorLog.txt"

        If objFileSys.FileExists(FileName) Then
            ' Mode 8 opens the log for appending.
            objFile = objFileSys.OpenTextFile(FileName, 8)
        Else
            objFile = objFileSys.CreateTextFile(FileName)
        End If

        objFile.WriteLine("--------------------------------------------------------------------------------------------")
        objFile.WriteLine("Date: " & Now)
        ' For a failed move this is not a runtime error, so the number logged may be 0.
        objFile.WriteLine("Error No: " & Err.Number)
        objFile.WriteLine("Error Description: " & Erordesc)
        objFile.WriteLine("Error Source: " & ErSource)
        objFile.Close()

        ' End stops the whole program, so callers never resume after logging.
        Err.Clear()
        End
    End Sub
End Module
