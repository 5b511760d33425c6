' Stand-in for the Windows Media Player ActiveX control (AxWMPLib.AxWindowsMediaPlayer), which needs
' COM and Windows. It holds only the members VideoPaper calls; it plays nothing and shows its URL.
Namespace Global.AxWMPLib

    Public Class AxWindowsMediaPlayer
        Inherits Control
        Implements System.ComponentModel.ISupportInitialize

        Private _URL As String = ""

        Public Property OcxState As AxHost.State
        Public Property stretchToFit As Boolean
        Public Property uiMode As String = "full"
        Public ReadOnly Property settings As New WMPSettings
        Public ReadOnly Property currentMedia As New WMPMedia
        Public ReadOnly Property Ctlcontrols As New WMPControls

        Public Property URL As String
            Get
                Return _URL
            End Get
            Set(value As String)
                _URL = value
                Ctlcontrols.currentPosition = 0
                Invalidate()
            End Set
        End Property

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            TextRenderer.DrawText(e.Graphics, URL, Font, ClientRectangle, Color.White)
        End Sub

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class WMPSettings
        Private ReadOnly Modes As New Dictionary(Of String, Boolean)
        Public Property volume As Integer = 50

        Public Sub setMode(ByVal mode As String, ByVal value As Boolean)
            Modes(mode) = value
        End Sub

        Public Function getMode(ByVal mode As String) As Boolean
            Return Modes.ContainsKey(mode) AndAlso Modes(mode)
        End Function
    End Class

    ''' <summary>Nothing plays, so the length stays 0 unless it is set.</summary>
    Public Class WMPMedia
        Public Property duration As Double
    End Class

    Public Class WMPControls
        Public Property currentPosition As Double
    End Class

End Namespace
