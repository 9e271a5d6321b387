''' <summary>
''' Label whose double buffering can be set from the designer, to stop flicker when it is
''' redrawn often.
''' </summary>
Public Class AppLabel
    Inherits System.Windows.Forms.Label

    Public Property AppDoubleBuffered As Boolean
        Get
            Return Me.DoubleBuffered
        End Get
        Set(ByVal value As Boolean)
            Me.DoubleBuffered = value
        End Set
    End Property
End Class
