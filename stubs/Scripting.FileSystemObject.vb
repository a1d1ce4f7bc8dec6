' Stands in for the Windows scripting runtime's Scripting.FileSystemObject, which has no COM server
' here: FileExists, OpenTextFile and GetFolder, with the text stream, folder and file they give.
Namespace Global.Scripting
    Public Class FileSystemObject
        Public Function FileExists(ByVal path As String) As Boolean
            Return IO.File.Exists(path)
        End Function
        ''' <summary>
        ''' Mode 1 reads, 2 writes and 8 appends; format -1 is Unicode, any other the system's.
        ''' </summary>
        Public Function OpenTextFile(ByVal path As String, ByVal mode As Integer, Optional ByVal create As Boolean = False, Optional ByVal format As Integer = 0) As TextStream
            If mode <> 1 AndAlso Not create AndAlso Not IO.File.Exists(path) Then Throw New IO.FileNotFoundException("File not found", path)
            Return New TextStream(path, mode, If(format = -1, Text.Encoding.Unicode, Text.Encoding.Default))
        End Function
        Public Function GetFolder(ByVal path As String) As Folder
            Return New Folder(path)
        End Function
    End Class

    Public Class TextStream
        Private mReader As IO.StreamReader
        Private mWriter As IO.StreamWriter
        Friend Sub New(ByVal path As String, ByVal mode As Integer, ByVal encoding As Text.Encoding)
            If mode = 1 Then
                mReader = New IO.StreamReader(path, encoding)
            Else
                mWriter = New IO.StreamWriter(path, mode = 8, encoding)
            End If
        End Sub
        Public Sub WriteLine(ByVal text As String)
            mWriter.WriteLine(text)
        End Sub
        Public Function ReadAll() As String
            Return mReader.ReadToEnd()
        End Function
        Public Sub Close()
            If mReader IsNot Nothing Then mReader.Close()
            If mWriter IsNot Nothing Then mWriter.Close()
        End Sub
    End Class

    Public Class Folder
        Private mPath As String
        Friend Sub New(ByVal path As String)
            mPath = path
        End Sub
        ''' <summary>
        ''' The folder's files as they are when read, so that deleting one doesn't disturb a loop.
        ''' </summary>
        Public ReadOnly Property Files() As File()
            Get
                Return Array.ConvertAll(IO.Directory.GetFiles(mPath), Function(sPath) New File(sPath))
            End Get
        End Property
    End Class

    Public Class File
        Private mPath As String
        Friend Sub New(ByVal path As String)
            mPath = path
        End Sub
        Public ReadOnly Property Name() As String
            Get
                Return IO.Path.GetFileName(mPath)
            End Get
        End Property
        Public Sub Delete()
            IO.File.Delete(mPath)
        End Sub
    End Class
End Namespace
