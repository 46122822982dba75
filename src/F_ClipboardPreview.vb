Public Class F_ClipboardPreview

End Class
