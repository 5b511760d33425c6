''' <summary>
''' Fills the form with the MP player control, stretched and without its own interface. On each
''' timer tick it reads the media duration and position and rewinds to the start when less than one
''' second remains, so the media loops. It shows duration, position, remaining time and URL in
''' Label1, and closes the form once its Tag no longer matches Form1's Tag. Errors are skipped
''' throughout.
''' </summary>
Public Class Form2

    Private Sub Form2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        On Error Resume Next
        Me.MP.Dock = DockStyle.Fill

        Me.MP.stretchToFit = True
        Me.MP.uiMode = "none"

    End Sub


    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        On Error Resume Next

        Dim _duration As Integer
        Dim _currentposition As Long

        _duration = CInt(Me.MP.currentMedia.duration)
        _currentposition = CLng(Me.MP.Ctlcontrols.currentPosition)

        Dim remainingTime As Integer
        remainingTime = _duration - _currentposition

        If remainingTime < 1 Then
            Me.MP.Ctlcontrols.currentPosition = 0
        End If

        On Error Resume Next

        Me.Label1.Text = Me.MP.currentMedia.duration & " / " & Me.MP.Ctlcontrols.currentPosition & vbCrLf _
                & remainingTime & vbCrLf & _
                Me.MP.URL

        If Me.Tag <> Form1.Tag Then
            Me.Close()
        End If


    End Sub
End Class
