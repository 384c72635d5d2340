Partial Class MDIParent
    Inherits System.Windows.Forms.Form

End Class
