Imports System.IO

Partial Module ZZPrint

    ''' <summary>Drive type codes of GetDriveType that GetDirName looks for.</summary>
    Public Enum GetDrv
        HDD = 3
        CD = 5
    End Enum

    ''' <summary>
    ''' ATTR_NORMAL for an existing file, ATTR_DIRECTORY for an existing folder, -1 for nothing.
    ''' </summary>
    Public Function sFileAccess(ByVal PathName As String) As FileAttribute
        If File.Exists(PathName) Then Return ATTR_NORMAL
        If Directory.Exists(PathName) Then Return ATTR_DIRECTORY
        Return CType(-1, FileAttribute)
    End Function

End Module
