' Common contract for diagram objects. Each object reports its kind (pipe, junction or
' annotation), carries a label it can align, snaps to a view's grid, and exposes its junction and
' pipe data.
Imports System.Xml.Schema
Imports System.Windows.Forms

Friend Interface AFTDiagramObject
    Property AFTLabel() As AFTDiagramLabel
    Property AFTLabelAlign() As AFTDiagramAlign
    ReadOnly Property AFTType() As AFTDiagramObjectType
    Sub AFTAlignLabel(ByVal alignment As AFTDiagramAlign)
    Sub AFTSnapToGrid(ByVal view As RENVEVIADiagram)
    Property AFTJunctionType As GlobalMod.JunctionTypeEnum
    Property AFTJunction As CJctCommon
    Property AFTPipe As CPipe
End Interface

''' <summary>
''' Eight label positions, in clockwise order starting from top center.
''' </summary>
<Serializable()> Friend Enum AFTDiagramAlign
    TopCenter
    TopRight
    Right
    BottomRight
    BottomCenter
    BottomLeft
    Left
    TopLeft
End Enum

<Serializable()> Friend Enum AFTDiagramObjectType
    Pipe
    Junction
    Annotation
End Enum
