Partial Class frm_CC
    Inherits System.Windows.Forms.Form

End Class
