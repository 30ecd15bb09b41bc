Option Strict Off
Option Explicit On
Imports System.IO

''' <summary>
''' Plain INI file: [SECTION] lines, key=value lines and ; comments. Sections are INISection
''' lists holding INIKey entries.
''' </summary>
Friend Class INIClass
    ''' <summary>
    ''' Sections in file order; Save writes them back in this order, commented sections and keys
    ''' included.
    ''' </summary>
    Private Sections As New ArrayList

    Public Sub New(ByVal strFileName As String, ByVal blnCreateIfMissing As Boolean)
        ' A missing file leaves the list empty; a file is only written by Save.
        If Not IsFile(strFileName) Then Exit Sub
        Dim oSection As INISection = Nothing
        For Each strLine As String In File.ReadAllLines(strFileName)
            Dim s As String = strLine.Trim
            ' A leading ";" marks a commented line; the marker is stripped so commented sections
            ' and keys are still parsed and kept for Save.
            Dim blnCommented As Boolean = s.StartsWith(";")
            If blnCommented Then s = s.Substring(1).Trim
            If s.StartsWith("[") AndAlso s.EndsWith("]") Then
                oSection = New INISection(s.Substring(1, s.Length - 2).Trim, blnCommented)
                Sections.Add(oSection)
            ElseIf s.Length > 0 Then
                ' Keys that come before any section header go into a nameless section, which Save
                ' writes without a header line.
                If oSection Is Nothing Then
                    oSection = New INISection("")
                    Sections.Add(oSection)
                End If
                Dim n As Integer = s.IndexOf("=")
                ' A line with no "=" is kept as a commented key with an empty value, so lookups
                ' skip it and Save writes "garbage" back as ";garbage".
                If n < 0 Then
                    oSection.Add(New INIKey(s, "", True))
                Else
                    oSection.Add(New INIKey(s.Substring(0, n).Trim, s.Substring(n + 1).Trim, blnCommented))
                End If
            End If
        Next
    End Sub

    Private Function FindSection(ByVal strSection As String) As INISection
        For Each oSection As INISection In Sections
            ' Names match case-insensitively; commented sections are skipped and the first match
            ' wins among duplicates.
            If Not oSection.IsCommented AndAlso String.Compare(oSection.Name, strSection, True) = 0 Then Return oSection
        Next
        Return Nothing
    End Function

    Public Function GetKeys(ByVal strSection As String) As ArrayList
        Dim oKeys As New ArrayList
        Dim oSection As INISection = FindSection(strSection)
        If oSection Is Nothing Then Return oKeys
        For Each oKey As INIKey In oSection
            If Not oKey.IsCommented Then oKeys.Add(oKey)
        Next
        Return oKeys
    End Function

    ''' <summary>
    ''' Changes memory only: a missing section is appended, the first active matching key is
    ''' updated, otherwise a new key is appended; nothing reaches disk until Save.
    ''' </summary>
    Public Function SetKey(ByVal strKey As String, ByVal strSection As String, ByVal strValue As String) As Boolean
        Try
            Dim oSection As INISection = FindSection(strSection)
            If oSection Is Nothing Then
                oSection = New INISection(strSection)
                Sections.Add(oSection)
            End If
            For Each oKey As INIKey In oSection
                If Not oKey.IsCommented AndAlso String.Compare(oKey.Name, strKey, True) = 0 Then
                    oKey.Value = strValue & ""
                    Return True
                End If
            Next
            oSection.Add(New INIKey(strKey, strValue & ""))
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function Save(ByVal strFileName As String) As Boolean
        Try
            Dim sb As New System.Text.StringBuilder
            For Each oSection As INISection In Sections
                If oSection.Name.Length > 0 Then sb.AppendLine(IIf(oSection.IsCommented, ";", "") & "[" & oSection.Name & "]")
                For Each oKey As INIKey In oSection
                    ' e.g. an active key gives "Path=C:\x", and a commented key with a value gives
                    ' ";Path=C:\x"; a blank line follows each section.
                    sb.AppendLine(IIf(oKey.IsCommented, ";", "") & oKey.Name & IIf(oKey.Value.Length > 0 Or Not oKey.IsCommented, "=" & oKey.Value, ""))
                Next
                sb.AppendLine()
            Next
            ' Overwrites the whole file, written as UTF-8 without a byte-order mark.
            File.WriteAllText(strFileName, sb.ToString)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
End Class

Friend Class INIKey
    Public Name As String
    Public Value As String
    Public IsCommented As Boolean

    Public Sub New(ByVal strName As String, ByVal strValue As String, Optional ByVal blnIsCommented As Boolean = False)
        Name = strName
        Value = strValue
        IsCommented = blnIsCommented
    End Sub
End Class
