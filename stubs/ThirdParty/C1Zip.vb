' Stand-in for ComponentOne's C1Zip (not to be had here): opens a zip file and extracts its
' entries, handing on to System.IO.Compression.

Namespace C1.C1Zip

    Public Class C1ZipFile
        Private ReadOnly mstrFileName As String

        Public Sub New(ByVal FileName As String)
            mstrFileName = FileName
        End Sub

        Public ReadOnly Property Entries() As C1ZipEntryCollection
            Get
                Return New C1ZipEntryCollection(mstrFileName)
            End Get
        End Property
    End Class

    Public Class C1ZipEntryCollection
        Private ReadOnly mstrFileName As String

        Friend Sub New(ByVal FileName As String)
            mstrFileName = FileName
        End Sub

        ''' <summary>
        ''' Extracts every entry below Folder, keeping the entries' folders.
        ''' </summary>
        Public Sub ExtractFolder(ByVal Folder As String)
            System.IO.Compression.ZipFile.ExtractToDirectory(mstrFileName, Folder)
        End Sub
    End Class

End Namespace
