Imports System.Reflection
Imports System.Xml.Serialization

#Region " ObjInfo "
''' <summary>
''' Contains info used in drawing an object.
''' </summary>
''' <remarks>Doesn't contain the object geometry.</remarks>
<CLSCompliant(False), Serializable()> _
Public Class ObjInfo
    Implements ICloneable

#Region " Fields "

    ''' <summary>
    ''' Not serialized, so MainClass must be set again after loading, before a pen is requested.
    ''' </summary>
    <NonSerialized()> Private mMainClass As clsMain

#Region " Appearance fields "

    Private mColor As Color
    Private mDrawWidth As Single = -1
    Private mDashPattern As Single()

    ''' <summary>
    ''' Overlay and the custom pen are not serialized, so they come back as False and Nothing.
    ''' </summary>
    <NonSerialized()> Private mblnOverlay As Boolean
    <NonSerialized()> Private mCustomPen As Pen

    Private mblnScaleDrawWidth As Boolean = False
    Private mblnScaleDashPattern As Boolean = False

#End Region

#End Region

#Region " Events "

    ''' <summary>
    ''' The owning object handles this to report itself. Without a handler, ContainingObject
    ''' returns Nothing.
    ''' </summary>
    Public Event GetObject(ByRef ObjectReturn As Object)

#End Region

#Region " Properties "

#Region " Settings Properties "
    ''' <summary>
    ''' The main class for the application using this class module.
    ''' </summary>
    <XmlIgnore()> _
    Public Property MainClass() As clsMain
        Get
            Return mMainClass
        End Get
        Set(ByVal Value As clsMain)
            mMainClass = Value
        End Set
    End Property

#End Region

#Region " Service Properties "

    ''' <summary>
    ''' The object containing this info object.
    ''' </summary>
    Public ReadOnly Property ContainingObject() As Object
        Get
            Dim ObjectReturn As Object = Nothing
            RaiseEvent GetObject(ObjectReturn)
            Return ObjectReturn
        End Get
    End Property

#End Region

#Region " Appearance properties "

    ''' <summary>
    ''' Indicates whether the object will be drawn in overlay mode or not.
    ''' </summary>
    ''' <remarks>True = draw object in overlay mode, False = don't.</remarks>
    <XmlIgnore()> _
    Public Property Overlay() As Boolean
        Get
            Return mblnOverlay
        End Get
        Set(ByVal Value As Boolean)
            mblnOverlay = Value
        End Set
    End Property

    ''' <summary>
    ''' The custom pen used to draw this object. If not Nothing, all other appearance properties
    ''' of the object are ignored and this pen is used to draw the object.
    ''' </summary>
    <XmlIgnore()> _
    Public Property CustomPen() As Pen
        Get
            Return mCustomPen
        End Get
        Set(ByVal Value As Pen)
            mCustomPen = Value
        End Set
    End Property

    ''' <summary>
    ''' The color of the object when drawn.
    ''' </summary>
    <XmlIgnore()> _
    Public Property Color() As Color
        Get
            Return mColor
        End Get
        Set(ByVal Value As Color)
            mColor = Value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the colour as a string.
    ''' </summary>
    Public Property ColorName() As String
        Get
            ' An empty colour returns Nothing, so XmlSerializer writes no element for it.
            If mColor.IsEmpty Then
                Return Nothing
            Else
                Return mColor.Name
            End If
        End Get
        Set(ByVal Value As String)
            ' An empty string leaves the current colour unchanged.
            If Value = "" Then Return
            mColor = Color.FromName(Value)
            ' A name that is not recognised is read as hex ARGB. "FF00FF00" gives opaque
            ' green, which matches the Name that an ARGB colour reports.
            If Not mColor.IsKnownColor Then
                Try
                    mColor = Color.FromArgb(Integer.Parse(Value, System.Globalization.NumberStyles.HexNumber))
                Catch ex As Exception
                    ' Unparsable text leaves the colour empty, so drawing falls back to the
                    ' settings colour.
                    mColor = Nothing
                End Try
            End If
        End Set
    End Property

    ''' <summary>
    ''' The width of the object when drawn. If -1, then the default draw width will be used.
    ''' </summary>
    Public Property DrawWidth() As Single
        Get
            Return mDrawWidth
        End Get
        Set(ByVal Value As Single)
            mDrawWidth = Value
        End Set
    End Property

    ''' <summary>
    ''' The width of the object when drawn is scaled depending on the zoom factor.
    ''' </summary>
    Public Property ScaleDrawWidth() As Boolean
        Get
            Return mblnScaleDrawWidth
        End Get
        Set(ByVal Value As Boolean)
            mblnScaleDrawWidth = Value
        End Set
    End Property

    ''' <summary>
    ''' The DashPattern of the object when drawn.
    ''' If Nothing, then the default DashPattern will be used (a solid style).
    ''' </summary>
    <XmlIgnore()> _
    Public Property DashPattern() As Single()
        Get
            Return mDashPattern
        End Get
        Set(ByVal Value As Single())
            mDashPattern = Value
        End Set
    End Property

    ''' <summary>
    ''' Whether the object's line style should be scaled according to the ZoomPanHandler.
    ''' </summary>
    Public Property ScaleLineStyle() As Boolean
        Get
            Return mblnScaleDashPattern
        End Get
        Set(ByVal Value As Boolean)
            mblnScaleDashPattern = Value
        End Set
    End Property

    ''' <summary>
    ''' The line style name of the object as returned and set by the LineStylePickerCommon class.
    ''' </summary>
    Public Property LineStyle() As String
        Get
            Dim strReturn As String = LineStylePicker.LineStylePickerCommon.NameFromDashPattern(mDashPattern)
            ' A name that NameFromDashPattern leaves empty is returned as Nothing.
            If strReturn = "" Then Return Nothing
            Return strReturn
        End Get
        Set(ByVal Value As String)
            mDashPattern = LineStylePicker.LineStylePickerCommon.DashPatternFromName(Value)
        End Set
    End Property

#End Region

#End Region

#Region " Methods "

#Region " Pen Generation Methods "

    ''' <summary>
    ''' Gets the pen used to draw the object.
    ''' </summary>
    Public Function GetAppropriatePen(Optional ByVal ZoomPan As GraphicsHandler.ZoomPanHandler = Nothing) As Pen
        ' Each call returns a new Pen. Overlay and selection apply even to a custom pen.
        ' Selection runs last, so its dash pattern overrides every other pattern.
        Dim PenReturn As Pen 'The Pen being returned

        'Make the appropriate pen
        If mCustomPen IsNot Nothing Then
            ' Cloned so that changes for overlay or selection never reach the stored custom
            ' pen.
            PenReturn = CType(mCustomPen.Clone, Pen)
        Else
            PenReturn = Me.GetNaturalPen(ZoomPan)
        End If

        'Make changes required for overlay mode
        If mblnOverlay Then PenReturn.Color = System.Drawing.Color.FromArgb(128, PenReturn.Color.R, PenReturn.Color.G, PenReturn.Color.B)

        'Apply changes to the style if object is selected
        If mMainClass.SelectedObjects.Contains(Me.ContainingObject) Then
            ' Needs MainClass set, and needs a GetObject handler so the containing object can
            ' be found.
            PenReturn.DashPattern = mMainClass.SelectedObjectDashStyle
        End If

        Return PenReturn
    End Function

    ''' <summary>
    ''' Gets the pen which would be used to draw this object normally.
    ''' </summary>
    Public Function GetNaturalPen(Optional ByVal ZoomPan As GraphicsHandler.ZoomPanHandler = Nothing) As Pen
        'Declare and initialise variables
        Dim PenReturn As New Pen(System.Drawing.Color.Empty) 'The Pen being returned
        Dim intI As Integer 'General counter variable

        ' An empty colour uses the user's default object colour.
        If mColor.IsEmpty Then
            PenReturn.Color = My.Settings.ObjectColor
        Else
            PenReturn.Color = mColor
        End If

        ' Any negative width, not only -1, uses the settings width, and zoom scaling is never
        ' applied to that width.
        If mDrawWidth < 0 Then
            PenReturn.Width = My.Settings.ObjectLineWidth
        Else
            PenReturn.Width = mDrawWidth
            If mblnScaleDrawWidth AndAlso ZoomPan IsNot Nothing Then PenReturn.Width *= ZoomPan.Zoom
        End If

        ' A pattern needs at least two entries; Nothing or a single entry leaves the pen
        ' solid.
        If Not mDashPattern Is Nothing AndAlso UBound(mDashPattern) > 0 Then
            ' Copied so that scaling never changes the stored pattern.
            Dim cpy As Single() = CType(mDashPattern.Clone, Single())
            If mblnScaleDashPattern AndAlso ZoomPan IsNot Nothing Then
                For intI = 0 To UBound(cpy)
                    ' A dash entry equal to 1 at an even index is not scaled, but every gap
                    ' is. With zoom 2, {1, 3, 4, 2} becomes {1, 6, 8, 4}.
                    If cpy(intI) <> 1 OrElse intI Mod 2 = 1 Then cpy(intI) *= ZoomPan.Zoom
                Next
            End If
            For intI = 0 To UBound(cpy)
                ' Pen dash lengths are multiples of the pen width, so dividing keeps the drawn
                ' lengths absolute. With width 2, {6, 4} becomes {3, 2} and still draws 6 and
                ' 4 units.
                cpy(intI) /= PenReturn.Width
            Next
            PenReturn.DashPattern = cpy
        End If

        Return PenReturn
    End Function

#End Region

#Region " Clone "

    ''' <summary>
    ''' The dash pattern array is shared with the clone, not copied, while the custom pen is
    ''' cloned. Event handlers are not copied, so the new owner must handle GetObject.
    ''' </summary>
    Public Function Clone() As Object Implements System.ICloneable.Clone
        Dim Info As New ObjInfo
        Info.MainClass = Me.mMainClass
        Info.Color = Me.mColor
        Info.DrawWidth = Me.mDrawWidth
        Info.DashPattern = Me.mDashPattern
        Info.ScaleDrawWidth = Me.mblnScaleDrawWidth
        Info.ScaleLineStyle = Me.mblnScaleDashPattern
        If Me.mCustomPen IsNot Nothing Then Info.CustomPen = CType(Me.mCustomPen.Clone, Pen)
        Info.Overlay = Me.mblnOverlay
        Return Info
    End Function

#End Region

#End Region

End Class

#End Region
