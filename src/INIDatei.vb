''' <summary>
''' The settings file: "[Section]" lines, each followed by its "key=value" lines. Sections and keys
''' are found without regard to case.
''' </summary>
Public Class INIDatei

    Public Property Pfad As String

    Public Sub New(ByVal Pfad As String)
        Me.Pfad = Pfad
    End Sub

    ''' <summary>
    ''' Gives the key's value, or the default when the file, the section or the key is missing.
    ''' Groesse, the buffer the Windows call would fill, is more than any value here needs.
    ''' </summary>
    Public Function WertLesen(ByVal Sektion As String, ByVal Schluessel As String, ByVal Standard As String, ByVal Groesse As Integer) As String
        Dim Wert As String = Standard
        If File.Exists(Pfad) Then
            Dim Zeilen As String() = File.ReadAllLines(Pfad)
            Dim Zeile As Integer = SchluesselZeile(Zeilen, Sektion, Schluessel, Nothing)
            If Zeile >= 0 Then Wert = Zeilen(Zeile).Split(New Char() {"="c}, 2)(1).Trim()
        End If
        Return Wert
    End Function

    ''' <summary>
    ''' Replaces the key's value; a missing key is added at the end of its section, a missing
    ''' section at the end of the file.
    ''' </summary>
    Public Sub WertSchreiben(ByVal Sektion As String, ByVal Schluessel As String, ByVal Wert As String)
        Dim Zeilen As New List(Of String)
        If File.Exists(Pfad) Then Zeilen.AddRange(File.ReadAllLines(Pfad))
        Dim Neu As String = Schluessel & "=" & Wert
        Dim Ende As Integer
        Dim Zeile As Integer = SchluesselZeile(Zeilen, Sektion, Schluessel, Ende)
        If Zeile >= 0 Then
            Zeilen(Zeile) = Neu
        ElseIf Ende >= 0 Then
            Zeilen.Insert(Ende, Neu)
        Else
            Zeilen.Add("[" & Sektion & "]")
            Zeilen.Add(Neu)
        End If
        File.WriteAllLines(Pfad, Zeilen)
    End Sub

    ''' <summary>
    ''' The key's line, or -1 when it is missing. Ende becomes the line after the section's last
    ''' line that is not empty, or -1 when the section is missing.
    ''' </summary>
    Private Function SchluesselZeile(ByVal Zeilen As IList(Of String), ByVal Sektion As String, ByVal Schluessel As String, ByRef Ende As Integer) As Integer
        Dim InSektion As Boolean = False
        Ende = -1
        For i As Integer = 0 To Zeilen.Count - 1
            Dim Zeile As String = Zeilen(i).Trim()
            If Zeile.StartsWith("[") AndAlso Zeile.EndsWith("]") Then
                InSektion = String.Equals(Zeile.Trim("["c, "]"c).Trim(), Sektion, StringComparison.OrdinalIgnoreCase)
                If InSektion Then Ende = i + 1
            ElseIf InSektion AndAlso Zeile <> "" Then
                Ende = i + 1
                Dim Teile As String() = Zeile.Split(New Char() {"="c}, 2)
                If Teile.Length = 2 AndAlso String.Equals(Teile(0).Trim(), Schluessel, StringComparison.OrdinalIgnoreCase) Then Return i
            End If
        Next
        Return -1
    End Function

End Class
