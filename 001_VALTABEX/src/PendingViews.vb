' Placeholders so the project compiles while the list views are written; each goes when its view is done.
Public Class client
    Inherits Form
End Class
Public Class policy
    Inherits Form
End Class
Public Class Premdue
    Inherits Form
End Class
Public Class Premout
    Inherits Form
End Class
Public Class sb
    Inherits Form
End Class
Public Class lapsed
    Inherits Form
End Class
Public Class maturity
    Inherits Form
End Class
Public Class Loan
    Inherits Form
End Class
Public Class OtherInvestment
    Inherits Form
End Class
Public Class Anniversery
    Inherits Form
End Class
Public Class Birthday
    Inherits Form
End Class
Public Class Mulduelist
    Inherits Form
End Class
