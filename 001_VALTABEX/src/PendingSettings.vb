' Placeholders so the project compiles while these forms are written; each goes when its form is done.
Public Class frmmsgsetup
    Inherits Form
End Class
Public Class frmregistration
    Inherits Form
End Class
Public Class frmregistrationupdate
    Inherits Form
End Class
