''' <summary>
''' Reads and writes an INI file as the Windows private profile functions do, in managed code:
''' plain text "[section]" and "key=value" lines, section and key names matched without regard to
''' case.
''' </summary>
Public Class PrivateProfileString

    ''' <summary>
    ''' The value of the key in the section, or strDefault where the file, the section or the key
    ''' is missing.
    ''' </summary>
    Public Shared Function GetIni(ByVal strSection As String, ByVal strKey As String, ByVal strDefault As String, ByVal strFileName As String) As String
        If File.Exists(strFileName) = False Then
            Return strDefault
        End If

        Dim blnInSection As Boolean = False
        For Each strLine As String In File.ReadAllLines(strFileName)
            Dim strName As String = SectionName(strLine)
            If strName IsNot Nothing Then
                blnInSection = String.Equals(strName, strSection, StringComparison.OrdinalIgnoreCase)
            ElseIf blnInSection And String.Equals(KeyName(strLine), strKey, StringComparison.OrdinalIgnoreCase) Then
                Return strLine.Substring(strLine.IndexOf("="c) + 1).Trim()
            End If
        Next

        Return strDefault
    End Function

    ''' <summary>
    ''' Writes the value: an existing key is replaced in place, a new key goes after the last line
    ''' of its section, and a new section at the end of the file. Every other line stays as it was.
    ''' </summary>
    Public Shared Sub PutIni(ByVal strSection As String, ByVal strKey As String, ByVal strValue As String, ByVal strFileName As String)
        Dim lstLines As New List(Of String)
        If File.Exists(strFileName) Then
            lstLines.AddRange(File.ReadAllLines(strFileName))
        End If

        Dim strNewLine As String = strKey & "=" & strValue
        Dim intLast As Integer = -1   ' 対象セクションの最後の行
        Dim blnInSection As Boolean = False

        For i As Integer = 0 To lstLines.Count - 1
            Dim strName As String = SectionName(lstLines(i))
            If strName IsNot Nothing Then
                If blnInSection Then
                    Exit For
                End If
                blnInSection = String.Equals(strName, strSection, StringComparison.OrdinalIgnoreCase)
                If blnInSection Then
                    intLast = i
                End If
            ElseIf blnInSection Then
                If String.Equals(KeyName(lstLines(i)), strKey, StringComparison.OrdinalIgnoreCase) Then
                    lstLines(i) = strNewLine
                    File.WriteAllLines(strFileName, lstLines)
                    Exit Sub
                End If
                If lstLines(i).Trim() <> String.Empty Then
                    intLast = i
                End If
            End If
        Next

        If intLast < 0 Then
            lstLines.Add("[" & strSection & "]")
            lstLines.Add(strNewLine)
        Else
            lstLines.Insert(intLast + 1, strNewLine)
        End If
        File.WriteAllLines(strFileName, lstLines)
    End Sub

    ' The name in a "[section]" line, or Nothing for any other line.
    Private Shared Function SectionName(ByVal strLine As String) As String
        Dim strTrim As String = strLine.Trim()
        If strTrim.StartsWith("[") And strTrim.EndsWith("]") Then
            Return strTrim.Substring(1, strTrim.Length - 2).Trim()
        End If
        Return Nothing
    End Function

    ' The key of a "key=value" line, or Nothing for a line without "=".
    Private Shared Function KeyName(ByVal strLine As String) As String
        Dim intEqual As Integer = strLine.IndexOf("="c)
        If intEqual < 0 Then
            Return Nothing
        End If
        Return strLine.Substring(0, intEqual).Trim()
    End Function
End Class
