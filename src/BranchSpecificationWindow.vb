Option Compare Text
Option Strict Off
Option Explicit On

' The branch junction's specification window under the name the MIS valve window builds on.
Friend Class BranchSpecificationWindow
    Inherits BranchForm
End Class
