Partial Class frmOMS1S14
    Inherits BaseForm

End Class
