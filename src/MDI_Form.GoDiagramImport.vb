Imports Northwoods.Go
Partial Class MDI_Form
    Inherits System.Windows.Forms.Form

End Class
