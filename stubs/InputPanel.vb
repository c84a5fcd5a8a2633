' Stand-in for Microsoft.WindowsCE.Forms.InputPanel, the device's soft keyboard (SIP). There is no
' soft keyboard here: the panel only keeps its state and tells when it changes, so the forms lay
' themselves out as on the device.
Namespace Microsoft.WindowsCE.Forms

    Public Class InputPanel
        Inherits System.ComponentModel.Component

        Private m_enabled As Boolean

        Public Event EnabledChanged As EventHandler

        ''' <summary>
        ''' True while the soft keyboard is up.
        ''' </summary>
        Public Property Enabled() As Boolean
            Get
                Return m_enabled
            End Get
            Set(ByVal value As Boolean)
                If value = m_enabled Then Return
                m_enabled = value
                RaiseEvent EnabledChanged(Me, EventArgs.Empty)
            End Set
        End Property

        ''' <summary>
        ''' The area the keyboard covers: the bottom 80 pixels of the 240 x 320 screen.
        ''' </summary>
        Public ReadOnly Property Bounds() As Rectangle
            Get
                Return New Rectangle(0, 188, 240, 80)
            End Get
        End Property

    End Class

End Namespace
