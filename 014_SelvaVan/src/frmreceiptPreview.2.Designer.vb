Partial Class frmreceiptPreview
    Inherits DevExpress.XtraEditors.XtraForm

End Class
