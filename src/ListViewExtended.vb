''' <summary>
''' ListView with double buffering and WM_PAINT-only painting switched on, which reduces flicker
''' when the control redraws.
''' </summary>
Public Class ListViewExtended
    Inherits ListView

    Public Sub New()
        MyBase.New

        '-------------
        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        '-------------
    End Sub

End Class
