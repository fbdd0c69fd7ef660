''' <summary>
''' Places a link label by segment, percentage along it, and offset.
''' </summary>
Public Interface IAFTLabel
    Property Segment() As Integer
    Property SegmentPercentage() As Single
    Property Offset() As SizeF
    ReadOnly Property LinkLabelConnectionPoint() As PointF
End Interface
