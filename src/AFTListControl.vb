''' <summary>
''' Contract for list controls that take paired BindStart and BindEnd calls.
''' </summary>
Public Interface AFTListControl
    Sub BindStart()
    Sub BindEnd()
End Interface
