Public Class DownloadDirectoryOptions

    ''' <summary>
    ''' Where a folder's PDF files go below its DownloadBasicPath.
    ''' </summary>
    Public Enum enumSubDirOptions
        NoSubDir
        SubDirFolderName
        SubDirPublicationNumber
    End Enum

End Class
