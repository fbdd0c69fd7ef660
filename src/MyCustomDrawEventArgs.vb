' Declares the handler signature for custom-draw events that carry MyCustomDrawArgs.
Imports System.Windows.Forms
Public Delegate Sub CustomDrawEventHandler(ByVal sender As Object, ByVal e As MyCustomDrawArgs)
