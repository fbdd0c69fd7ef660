''' <summary>
''' Change codes for canvas objects, backed by Integer. Every member sets its value explicitly, so
''' moving lines renumbers nothing. Codes are grouped in numeric blocks per object class.
''' </summary>
Friend Enum SubHint
    ' These hints have not changed for changes to SubHintId.
    ' For the subclasses of GoObject the notified objects are unknown,
    ' because no propagation to outer or inner objects happen by default.
    ' If any propagation happens, GoObject is a notified object.
    GoObjectRepaintAll = 1000 ' general replacement for grandparent BaseChangedHint,
    ' for those objects whose appearance is dependent on other objects,
    ' notifications don't work, so those observing objects automatically
    ' observe all objects in the View, just so paparazzoView will explicitly
    ' repaint the whole thing whenever anything is changed anywhere
    GoObjectChangedBounds = 1001 ' from the GoObject implementation of Bounds property
    ''' <summary>
    ''' Property hints run 1001 to 1017 in the order listed, then jump to 1041 for Initializing.
    ''' </summary>
    GoObjectChangedVisible = 1003 ' from the GoObject implementation of Visible property
    GoObjectChangedSelectable = 1004 ' from the GoObject implementation of Selectable property
    GoObjectChangedMovable = 1005 ' from the GoObject implementation of Movable property
    GoObjectChangedCopyable = 1006 ' from the GoObject implementation of Copyable property
    GoObjectChangedResizable = 1007 ' from the GoObject implementation of Resizable property
    GoObjectChangedReshapable = 1008 ' from the GoObject implementation of Reshapable property
    GoObjectChangedDeletable = 1009 ' from the GoObject implementation of Deletable property
    GoObjectChangedEditable = 1010 ' from the GoObject implementation of Editable property
    GoObjectChangedAutoRescales = 1011 ' from the GoObject implementation of AutoRescales property
    GoObjectChangedResizesRealtime = 1012 ' from the GoObject implementation of ResizesRealtime property
    GoObjectChangedShadowed = 1013 ' from the GoObject implementation of Shadowed property
    GoObjectChangedAddedObserver = 1014 ' from AddObserver
    GoObjectChangedRemovedObserver = 1015 ' from RemoveObserver
    GoObjectChangedDragsNode = 1016 ' from the GoObject implementation of DragsNode property
    GoObjectChangedPrintable = 1017 ' from the GoObject implementation of Printable property
    GoObjectChangedInitializing = 1041 ' from the GoObject implementation of Initializing property
    ''' <summary>
    ''' Every other member here lies between 1000 and 3112, below this bound.
    ''' </summary>
    GoObjectLastChangedHint = 10000 ' don't use values >= this in your own GoObject subclasses

    ' The notified objects do not change for changes to these next classes' SubHints.

    ' Common methods:

    '  GoGroupInsertedObject and GoGroupRemovedObject as an old value: ArrayList of child objects
    GoGroupGoGroupInsertedObject = 1051 ' subhint value when object is inserted into a group
    GoGroupRemovedObject = 1052 ' subhint value when object is removed from a group
    GoGroupChangedZOrder = 1053 ' from goGroupMoveRelative
    GoGroupReplacedObject = 1054 ' from goGroupReplace
    GoGroupChangedPickableBackground = 1055 ' from the PickableBackground property
    ''' <summary>
    ''' Two members share this line through the colon separator: Added is 1056 and Removed is 1057.
    ''' The trailing comment covers both.
    ''' </summary>
    GoGroupAddedChildName = 1056 : GoGroupRemovedChildName = 1057 ' from AddChildName/RemoveChildName

    ' Noted object is Shape.Pen or Shape.Brush respectively
    GoShapeChangedPen = 1101
    GoShapeChangedBrush = 1102

    ' Noted object is GoDrawing.Data
    GoDrawingAddedPoint = 1151 : GoDrawingRemovedPoint = 1152 : GoDrawingModifiedPoint = 1153
    ''' <summary>
    ''' Data-level GoDrawing hints use 1151 to 1156. Hints about the drawing itself start at 1160.
    ''' </summary>
    GoDrawingChangedData = 1154 ' from the GoDrawing implementation of Data property
    GoDrawingChangedFillMode = 1155 ' from the GoDrawing implementation of FillMode property
    GoDrawingChangedAngle = 1156 ' from the GoDrawing implementation of Angle property

    ' Noted object is GoDrawing (this object)
    GoDrawingChangedUnrotatedBounds = 1160
    GoDrawingChangedSmoothCurves = 1161
    GoDrawingChangedSameEndPoints = 1162
    GoDrawingChangedShowsBoundingHandle = 1163
    GoDrawingChangedReshapablePoints = 1164
    GoDrawingChangedReshapableRectangle = 1165
    GoDrawingChangedPickMargin = 1166
    GoDrawingChangedFigure = 1167

    ' Noted object is GoStroke.Data
    GoStrokeAddedPoint = 1201 : GoStrokeRemovedPoint = 1202 : GoStrokeModifiedPoint = 1203
    ''' <summary>
    ''' Data-level GoStroke hints use 1201 to 1206. Hints about the stroke itself start at 1236.
    ''' </summary>
    GoStrokeChangedAllPoints = 1204 ' from the GoStroke implementation of Data property
    GoStrokeChangedStyle = 1205 ' from the GoStroke implementation of Style property
    GoStrokeChangedCurviness = 1206 ' from the GoStroke implementation of Curviness property

    ' Noted object is GoStroke (this object)
    GoStrokeChangedHighlightPen = 1236
    GoStrokeChangedHighlight = 1237
    GoStrokeChangedHighlightWhenSelected = 1238

    ' GoStrokeHead properties, to case on sender.Parent = Me.ToArrowHead, etc.
    GoStrokeChangedToArrowHead = 1250
    GoStrokeChangedToArrowLength = 1251
    GoStrokeChangedToArrowShaftLength = 1252
    GoStrokeChangedToArrowWidth = 1253
    GoStrokeChangedToArrowFilled = 1254
    GoStrokeChangedToArrowStyle = 1255
    GoStrokeChangedFromArrowHead = 1260
    GoStrokeChangedFromArrowLength = 1261
    GoStrokeChangedFromArrowShaftLength = 1262
    GoStrokeChangedFromArrowWidth = 1263
    GoStrokeChangedFromArrowFilled = 1264
    GoStrokeChangedFromArrowStyle = 1265

    ' All GoLink
    GoLinkChangedLinkUserFlags = 1300
    ' CboLink
    GoLinkChangedLinkUserObject = 1301 ' old value is old link user object, not old user flags
    ' Base GoLink
    GoLinkChangedFromPort = 1302
    GoLinkChangedToPort = 1303
    GoLinkChangedOrthogonal = 1304
    GoLinkChangedRelinkable = 1305 'obsolete
    GoLinkChangedAbstractLink = 1306
    GoLinkChangedAvoidsNodes = 1307 ' old value is the previous AvoidsNodes value
    GoLinkChangedPartID = 1309 ' old value is the previous PartID number
    GoLinkChangedAdjustingStyle = 1310
    GoLinkChangedDraggableOrthogonalSegments = 1312
    GoLinkChangedToolTipText = 1311
    GoLabeledLinkChangedLink = 1311

    GoLabeledLinkChangedFromLabel = 1312
    GoLabeledLinkChangedMidLabel = 1313
    GoLabeledLinkChangedToLabel = 1314
    ' in the old value of these three, the Go is actually the Boolean and the e is a PointF
    GoLabeledLinkChangedFromLabelCentered = 1315
    GoLabeledLinkChangedMidLabelCentered = 1316
    GoLabeledLinkChangedToLabelCentered = 1317

    ' Noted object is GoPolygon.Point, old value is Integer index into points
    GoPolygonAddedPoint = 1401
    GoPolygonRemovedPoint = 1402
    GoPolygonModifiedPoint = 1403

    ' Noted object is GoPolygon (this object)
    GoPolygonChangedAllPoints = 1412
    GoPolygonChangedStyle = 1414

    ' Noted object is GoRoundedRectangle (this object)
    GoRoundedRectangleChangedCorner = 1421
    GoRoundedRectangleChangedRoundedCornerSpots = 1422

    ' Noted object is GoTriangle (this object)
    GoTriangleChangedPointA = 1431 : GoTriangleChangedPointB = 1432 : GoTriangleChangedPointC = 1433
    ''' <summary>
    ''' AllPoints at 1434 follows the single-point hints A to C at 1431 to 1433.
    ''' </summary>
    GoTriangleChangedAllPoints = 1434

    ' Noted object is GoHexagon (this object)
    GoHexagonChangedDistanceLeft = 1442
    GoHexagonChangedDistanceRight = 1443
    GoHexagonChangedDistanceTop = 1444
    GoHexagonChangedDistanceBottom = 1445
    GoHexagonChangedOrientation = 1446
    GoHexagonChangedReshapeBehavior = 1447
    GoHexagonChangedReshapableCorner = 1448
    GoHexagonChangedKeepsLengthwiseSymmetry = 1449
    GoHexagonChangedKeepsCrosswiseSymmetry = 1450

    ' Noted object is GoPie (this object)
    GoPieChangedStartAngle = 1451
    GoPieChangedSweepAngle = 1452
    GoPieChangedResizableStartAngle = 1453
    GoPieChangedResizableEndAngle = 1454

    ' Noted object is GoTrapezoid (this object)
    GoTrapezoidChangedPointA = 1460 : GoTrapezoidChangedPointB = 1461 : GoTrapezoidChangedPointC = 1462 : GoTrapezoidChangedPointD = 1463
    ''' <summary>
    ''' AllPoints at 1464 follows the single-point hints A to D at 1460 to 1463.
    ''' </summary>
    GoTrapezoidChangedAllPoints = 1464
    GoTrapezoidChangedOrientation = 1465

    ' Noted object is GoParallelogram (this object)
    GoParallelogramChangedSkew = 1466
    GoParallelogramChangedReshapableSkew = 1467
    GoParallelogramChangedDirection = 1468

    ' Noted object is GoOctagon (this object)
    GoOctagonChangedCorner = 1469
    GoOctagonChangedReshapableCorner = 1470

    ' Noted object is GoCylinder (this object)
    GoCylinderChangedMinorRadius = 1481
    GoCylinderChangedOrientation = 1482
    GoCylinderChangedPerspective = 1483
    GoCylinderChangedResizableRadius = 1484

    ' Noted object is GoCube (this object)
    GoCubeChangedDepth = 1491
    GoCubeChangedPerspective = 1492
    GoCubeChangedReshapableDepth = 1493

    ' Noted object is GoText (this object)
    GoTextChangedText = 1501
    GoTextChangedFamilyName = 1502
    GoTextChangedFontSize = 1503
    GoTextChangedAlignment = 1504
    GoTextChangedTextColor = 1505
    GoTextChangedBackgroundColor = 1506
    GoTextChangedTransparentBackground = 1507
    GoTextChangedBold = 1508
    GoTextChangedItalic = 1509
    GoTextChangedUnderline = 1510
    GoTextChangedStrikeThrough = 1511
    GoTextChangedMultiline = 1512
    GoTextChangedBackgroundOpaqueWhenSelected = 1515
    GoTextChangedClipping = 1516
    GoTextChangedAutoResizes = 1518
    GoTextChangedWrapping = 1520
    GoTextChangedWrappingWidth = 1521
    GoTextChangedGdiCharSet = 1522
    GoTextChangedEditorStyle = 1523
    GoTextChangedMinimum = 1524
    GoTextChangedMaximum = 1525
    GoTextChangedDropDownList = 1526
    GoTextChangedChoices = 1527
    GoTextChangedRightToLeft = 1528
    GoTextChangedRightToLeftFromView = 1529
    GoTextChangedBordered = 1530
    GoTextChangedStringTrimming = 1531
    GoTextChangedEditableWhenSelected = 1532

    ' Noted object is GoImage (this object)
    GoImageChangedImage = 1601
    GoImageChangedResourceManager = 1602
    GoImageChangedName = 1603
    GoImageChangedAlignment = 1604
    GoImageChangedAutoResizes = 1605
    GoImageChangedImageList = 1606
    GoImageChangedIndex = 1607
    GoImageChangedThrowsExceptions = 1608
    GoImageChangedNameIsUri = 1609

    ' Noted object is GoPort (this object)

    GoPortChangedPortUserFlags = 1700
    GoPortChangedPortUserObject = 1701
    GoPortChangedStyle = 1702
    GoPortChangedObject = 1703 ' old value is the old "real" underlying object that this port was connected to
    GoPortChangedValidFrom = 1704
    GoPortChangedValidTo = 1705
    GoPortChangedValidSelfNode = 1706
    GoPortChangedFromSpot = 1707
    GoPortChangedToSpot = 1708
    GoPortChangedAddedLink = 1709
    GoPortChangedRemovedLink = 1710
    GoPortChangedValidDuplicateLinks = 1711
    GoPortChangedEndSegmentLength = 1712
    ''' <summary>
    ''' PartID hints exist for GoLink 1309, GoPort 1713, GoNode 2004 and GoComment 2303. Each
    ''' carries the previous PartID number as its old value.
    ''' </summary>
    GoPortChangedPartID = 1713 ' old value is the previous PartID number
    GoPortChangedClearsLinksWhenRemoved = 1714
    GoPortChangedValidSingleLink = 1715

    ' Noted object is GoGrid (this object)

    GoGridChangedStyle = 1801
    GoGridChangedOrigin = 1802
    GoGridChangedOriginRelative = 1803 ' old value is the previous OriginRelative setting
    GoGridChangedCellSize = 1804
    GoGridChangedLineColor = 1805
    GoGridChangedLineWidth = 1806
    GoGridChangedLineDashStyle = 1807
    GoGridChangedSnapDrag = 1808
    GoGridChangedSnapResize = 1809
    GoGridChangedCellColors = 1810
    GoGridChangedUnboundedSpots = 1811
    GoGridChangedSnapDragWhole = 1812
    GoGridChangedSnapOpaque = 1814
    GoGridChangedSnapCellSpot = 1815
    GoGridChangedMajorLineColor = 1816
    GoGridChangedMajorLineWidth = 1817
    GoGridChangedMajorLineDashStyle = 1818
    GoGridChangedMajorLineFrequency = 1819
    GoGridChangedLineDashPattern = 1820
    GoGridChangedMajorLineDashPattern = 1821

    ' Noted object is GoControl (this object)

    GoControlChangedControlType = 1901

    ' The notified objects do change for changes to these next classes' SubHints.

    ' Noted object is GoNode (this object)

    GoNodeChangedNodeUserFlags = 2000
    ''' <summary>
    ''' The block at 2000 starts the hints whose notified objects do change. Every member below 2000
    ''' falls in the group where they do not.
    ''' </summary>
    GoNodeChangedNodeUserObject = 2001
    GoNodeChangedToolTipText = 2002
    GoNodeChangedPartID = 2004 ' old value is the previous PartID number

    ' Noted object is GoNodeIcon (this object)

    GoNodeIconChangedMinimumIconSize = 2050
    GoNodeIconChangedMaximumIconSize = 2051

    ' Noted object is GoBasicNode (this object)

    GoBasicNodeChangedLabelSpot = 2101
    GoBasicNodeChangedShape = 2102
    GoBasicNodeChangedLabel = 2103
    GoBasicNodeChangedPort = 2104
    GoBasicNodeChangedMiddleLabelMargin = 2105
    GoBasicNodeChangedAutoResizes = 2106

    ' Noted object is GoBoxNode (this object)

    GoBoxNodeChangedBody = 2201
    GoBoxNodeChangedPortBorderMargin = 2202
    GoBoxNodeChangedPort = 2203

    ''' <summary>
    ''' GoBoxPort hints start at 2211, ten past the GoBoxNode hints at 2201 to 2203, inside the same
    ''' 2200 block.
    ''' </summary>
    GoBoxPortChangedLinkPointsSpread = 2211
    GoBoxPortChangedFromSides = 2212
    GoBoxPortChangedToSides = 2213

    ' Noted object is GoComment (this object)

    GoCommentChangedTopLeftMargin = 2301
    GoCommentChangedBottomRightMargin = 2302
    GoCommentChangedPartID = 2303 ' old value is the previous PartID number
    GoCommentChangedBackground = 2304
    GoCommentChangedLabel = 2305

    ' Noted object is GoBalloon (this object)

    GoBalloonChangedAnchor = 2310
    GoBalloonChangedBaseWidth = 2312
    GoBalloonChangedUnanchoredOffset = 2313
    GoBalloonChangedReanchorable = 2314

    ' Noted object is GoGeneralNode (this object)

    ' Common methods:

    ' GoGeneralNodeInsertedPort and GoGeneralNodeRemovedPort as an old value: ArrayList of port objects
    GoGeneralNodeInsertedPort = 2401
    GoGeneralNodeRemovedPort = 2402
    GoGeneralNodeReplacedPort = 2403
    GoGeneralNodeChangedTopLabel = 2404
    GoGeneralNodeChangedBottomLabel = 2405
    GoGeneralNodeChangedIcon = 2406
    GoGeneralNodeChangedOrientation = 2407
    GoGeneralNodeChangedFromEndSegmentLengthStep = 2408
    GoGeneralNodeChangedToEndSegmentLengthStep = 2409
    GoGeneralNodeChangedLeftPortsAlignment = 2410
    GoGeneralNodeChangedRightPortsAlignment = 2411
    GoGeneralNodeChangedLeftPortsLabelSpacing = 2412
    GoGeneralNodeChangedRightPortsLabelSpacing = 2413
    GoGeneralNodeChangedLeftPortLabelsInside = 2414
    GoGeneralNodeChangedRightPortLabelsInside = 2415

    ' Noted object is GoGeneralNodePort ("This" class) ("Sender" is the Port Obj)

    GoGeneralNodePortChangedName = 2430
    GoGeneralNodePortChangedLabel = 2431
    GoGeneralNodePortChangedSideIndex = 2432
    GoGeneralNodePortChangedLeftSide = 2433

    ' Noted object is GoListGroup (this object)

    GoListGroupChangedSpacing = 2501
    GoListGroupChangedAlignment = 2502
    GoListGroupChangedLinePen = 2503
    GoListGroupChangedBorderPen = 2504
    GoListGroupChangedBrush = 2505
    GoListGroupChangedCorner = 2506
    GoListGroupChangedTopLeftMargin = 2507
    GoListGroupChangedBottomRightMargin = 2508
    GoListGroupChangedOrientation = 2509
    GoListGroupChangedTopIndex = 2510
    GoListGroupChangedMinimumItemSize = 2511

    ' Noted object is GoSimpleNode (this object)

    GoSimpleNodeChangedText = 2601
    GoSimpleNodeChangedIcon = 2602
    GoSimpleNodeChangedLabel = 2603
    GoSimpleNodeChangedInPort = 2604
    GoSimpleNodeChangedOutPort = 2605
    GoSimpleNodeChangedOrientation = 2606

    ' Noted object is GoIconicNode (this object)

    GoIconicNodeChangedDraggableLabel = 2651
    GoIconicNodeChangedIcon = 2652
    GoIconicNodeChangedLabel = 2653
    GoIconicNodeChangedPort = 2654
    GoIconicNodeChangedLabelOffset = 2655

    ' Noted object is GoSubGraph (this object)

    GoSubGraphChangedLabel = 2702
    GoSubGraphChangedCollapsible = 2703 ' old value is the old isCollapsible value
    GoSubGraphChangedBackgroundColor = 2704 ' obsolete
    GoSubGraphChangedOpacity = 2705 ' obsolete
    GoSubGraphChangedLabelSpot = 2706
    GoSubGraphChangedTopLeftMargin = 2707
    GoSubGraphChangedBorderPen = 2708
    GoSubGraphChangedCorner = 2710
    GoSubGraphChangedPort = 2711
    GoSubGraphChangedBottomRightMargin = 2712

    ''' <summary>
    ''' Collapsed-state hints continue from 2713 to 2716, after the expanded-state margins.
    ''' </summary>
    GoSubGraphChangedCollapsedTopLeftMargin = 2713
    GoSubGraphChangedCollapsedBottomRightMargin = 2714

    GoSubGraphChangedCollapsedCorner = 2715
    GoSubGraphChangedCollapsedLabelSpot = 2716
    GoSubGraphChangedCollapsedObject = 2717
    GoSubGraphChangedState = 2718
    GoSubGraphChangedSavedBounds = 2719
    GoSubGraphChangedSavedPaths = 2720
    GoSubGraphChangedWasExpanded = 2721
    GoSubGraphChangedExpandedResizable = 2722

    ' Noted object is GoTextNode (this object)

    GoTextNodeChangedLabel = 2801
    GoTextNodeChangedBackground = 2802
    GoTextNodeChangedTopPort = 2803
    GoTextNodeChangedRightPort = 2804
    GoTextNodeChangedBottomPort = 2805
    GoTextNodeChangedLeftPort = 2806
    GoTextNodeChangedTopLeftMargin = 2807
    GoTextNodeChangedBottomRightMargin = 2808
    GoTextNodeChangedAutoResizes = 2809

    ' Noted object is GoButton (this object)

    GoButtonChangedBackground = 2901
    GoButtonChangedIcon = 2902
    GoButtonChangedLabel = 2903
    GoButtonChangedTopLeftMargin = 2904
    GoButtonChangedBottomRightMargin = 2905
    GoButtonChangedActionEnabled = 2906
    GoButtonChangedAutoRepeating = 2907

    ' Noted object is GoCollapsibleHandle (this object)

    GoCollapsibleHandleChangedStyle = 2950
    GoCollapsibleHandleChangedBordered = 2951

    ' Noted object is GoMultiNode (this object)
    'GoMultiTextNodeInsertedLeftPort and GoMultiTextNodeInsertedRightPort as an old value: ArrayList of port objects

    GoMultiTextNodeInsertedLeftPort = 3001
    GoMultiTextNodeInsertedRightPort = 3002
    GoMultiTextNodeRemovedLeftPort = 3003
    GoMultiTextNodeRemovedRightPort = 3004
    GoMultiTextNodeReplacedPort = 3005
    GoMultiTextNodeChangedTopPort = 3006
    GoMultiTextNodeChangedBottomPort = 3007
    GoMultiTextNodeChangedItemWidth = 3008
    GoMultiTextNodeChangedFromEndSegmentLengthStep = 3009
    GoMultiTextNodeChangedToEndSegmentLengthStep = 3010

    ' Noted object is GoSheet (this object)

    GoSheetChangedTopLeftMargin = 3101
    GoSheetChangedBottomRightMargin = 3102
    GoSheetChangedBackgroundImageSpot = 3103
    GoSheetChangedShowsMargins = 3104
    GoSheetChangedMarginColor = 3105
    ''' <summary>
    ''' Paper jumps to 3110, leaving 3106 to 3109 unassigned between the margin hints and the paper
    ''' hints.
    ''' </summary>
    GoSheetChangedPaper = 3110
    GoSheetChangedBackgroundImage = 3111
    GoSheetChangedGrid = 3112
End Enum
