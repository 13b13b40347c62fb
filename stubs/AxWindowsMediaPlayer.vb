' Stand-in for the Windows Media Player ActiveX control (AxWMPLib / WMPLib), which needs Windows
' and COM. It plays nothing: it shows the name of the file it is given.
Imports System.Windows.Forms

Namespace WMPLib
    ''' <summary>The player's transport controls: only stop, which the program calls.</summary>
    Public Class WindowsMediaPlayerControls
        Private ReadOnly player As AxWMPLib.AxWindowsMediaPlayer

        Friend Sub New(ByVal owner As AxWMPLib.AxWindowsMediaPlayer)
            player = owner
        End Sub

        Public Sub [stop]()
            player.Text = ""
        End Sub
    End Class
End Namespace

Namespace AxWMPLib
    Public Class AxWindowsMediaPlayer
        Inherits Label
        Implements System.ComponentModel.ISupportInitialize

        Private file_url As String = ""

        Public Sub New()
            Ctlcontrols = New WMPLib.WindowsMediaPlayerControls(Me)
            TextAlign = Drawing.ContentAlignment.MiddleCenter
        End Sub

        Public Property OcxState As AxHost.State

        Public ReadOnly Property Ctlcontrols As WMPLib.WindowsMediaPlayerControls

        ''' <summary>The file being played; the stand-in shows its name.</summary>
        Public Property URL As String
            Get
                Return file_url
            End Get
            Set(ByVal value As String)
                file_url = value
                Text = IO.Path.GetFileName(value)
            End Set
        End Property

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace
