' Stand-in for Microsoft.WindowsCE.Forms (Windows CE only): the soft keyboard InputPanel.
' There is no soft keyboard here; the panel only keeps its Enabled state and raises EnabledChanged.
' Showing or hiding it never resizes or moves a window.
Namespace Global.Microsoft.WindowsCE.Forms
    Public Class InputPanel
        Inherits System.ComponentModel.Component

        Private _enabled As Boolean

        Public Event EnabledChanged As System.EventHandler

        Public Property Enabled() As Boolean
            Get
                Return _enabled
            End Get
            Set(ByVal value As Boolean)
                If value <> _enabled Then
                    _enabled = value
                    RaiseEvent EnabledChanged(Me, System.EventArgs.Empty)
                End If
            End Set
        End Property
    End Class
End Namespace
