Partial Class MISValveSpecificationWindow
    Inherits CodeBase.BranchSpecificationWindow
End Class
