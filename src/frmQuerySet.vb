''' <summary>
''' Query Set window, opened only by the orphan QuerySetToolStripMenuItem_Click of Start, which
''' uses no member of it beyond those of any MDI child. What it queried cannot be told from the
''' program, so it is an empty window.
''' </summary>
Public Class frmQuerySet

End Class
