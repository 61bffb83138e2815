' Stand-in for the device's soft keyboard (Windows CE's Microsoft.WindowsCE.Forms.InputPanel),
' which has no host here. It keeps the members the forms use: Enabled (raising EnabledChanged)
' and Bounds, the keyboard's area, which is empty because no keyboard is ever shown.
Namespace Microsoft.WindowsCE.Forms
    Public Class InputPanel
        Inherits System.ComponentModel.Component

        Private m_Enabled As Boolean

        Public Event EnabledChanged As System.EventHandler

        Public Property Enabled() As Boolean
            Get
                Return m_Enabled
            End Get
            Set(ByVal value As Boolean)
                If value <> m_Enabled Then
                    m_Enabled = value
                    RaiseEvent EnabledChanged(Me, System.EventArgs.Empty)
                End If
            End Set
        End Property

        Public ReadOnly Property Bounds() As System.Drawing.Rectangle
            Get
                Return System.Drawing.Rectangle.Empty
            End Get
        End Property
    End Class
End Namespace
