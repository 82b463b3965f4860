' Stand-in for the two kernel32 functions ZZPrint declared; Windows DLLs are not here.
' GetPrivateProfileString reads an INI file; GetDriveType reports a drive type from DriveInfo.
Imports System.IO

Public Module Kernel32

    ''' <summary>
    ''' Writes the entry's value (or the default) into ReturnedString, cut to Size - 1 characters,
    ''' and returns its length.
    ''' </summary>
    Public Function GetPrivateProfileString(ByVal Section As String, ByVal Entry As String, ByVal DefaultValue As String, ByRef ReturnedString As String, ByVal Size As Integer, ByVal FileName As String) As Integer
        Dim Value As String = DefaultValue
        Dim InSection As Boolean = False
        Dim LineString As String
        Dim Pos As Integer
        If File.Exists(FileName) Then
            For Each LineString In File.ReadAllLines(FileName)
                LineString = LineString.Trim()
                If LineString.StartsWith("[") And LineString.EndsWith("]") Then
                    InSection = String.Compare(LineString.Substring(1, LineString.Length - 2).Trim(), Section, True) = 0
                ElseIf InSection Then
                    Pos = LineString.IndexOf("="c)
                    If Pos > 0 AndAlso String.Compare(LineString.Substring(0, Pos).Trim(), Entry, True) = 0 Then
                        Value = LineString.Substring(Pos + 1).Trim()
                        Exit For
                    End If
                End If
            Next
        End If
        If Value.Length > Size - 1 Then Value = Value.Substring(0, Size - 1)
        ReturnedString = Value & ChrW(0)
        Return Value.Length
    End Function

    ''' <summary>
    ''' Drive type code of a root: 1 when it does not exist, else 2 removable, 3 fixed, 4 network,
    ''' 5 CD-ROM, 6 RAM disk, 0 unknown.
    ''' </summary>
    Public Function GetDriveType(ByVal RootPathName As String) As Integer
        If Not Directory.Exists(RootPathName) Then Return 1
        Select Case New DriveInfo(RootPathName).DriveType
            Case DriveType.Removable
                Return 2
            Case DriveType.Fixed
                Return 3
            Case DriveType.Network
                Return 4
            Case DriveType.CDRom
                Return 5
            Case DriveType.Ram
                Return 6
        End Select
        Return 0
    End Function

End Module
