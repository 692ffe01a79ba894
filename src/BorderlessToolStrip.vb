Public Class BorderlessToolStrip
    Inherits ToolStripSystemRenderer

    ''' <summary>
    ''' Leaving this empty suppresses only the border; everything else stays system-drawn.
    ''' </summary>
    Protected Overrides Sub OnRenderToolStripBorder(e As ToolStripRenderEventArgs)
        'Simply don't draw the border.
    End Sub
End Class
