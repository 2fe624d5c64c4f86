Partial Module modType

    Public Enum ePos
        Near
        Middle
        Far
    End Enum
    ''' <summary>
    ''' This is a structure, so assigning it copies the values; changing a copy leaves the layout
    ''' field unchanged.
    ''' </summary>
    Public Structure typPos
        Public x As Single
        Public y As Single
        Public wd As Single
        Public ht As Single
        Public ItemID As Integer
    End Structure

    ''' <summary>
    ''' Holds the user settings for one axis and the values calculated from them. Each style is kept
    ''' both as its text (s...) and as the resolved object (c...ID).
    ''' </summary>
    Class clsAxis
        'layout type info
        Friend eStatus As eAxisType = eAxisType.notinuse     'axis may not be selected to be used on the graph
        Friend sAxisUnits As String = ""                  'units to use initially instead of app/file defaults
        Friend sAxisFilter As String = ""                 'filter string for each axis
        Friend AxisSize As Integer                          'relative size to draw axis for each axis Y1: X
        Friend eOverrideScale As eScaleMode = eScaleMode.normal     'if the scale shows be calculated or set by the user
        Friend OverrideMin As Single                         'if overridescale = 1 then set the min value the scale shows if auto min is unchecked
        Friend OverrideMax As Single                        'if overridescale = 1 then set the max value the scale shows if auto min is unchecked
        Friend LockXAxis As Integer                         'if the x axis should be locked to this one
        Friend inc As Single                               'if the scale minor tic linemtype is on, this is the distance between each tic
        'calculated info
        Friend calcName As String = ""                          'name/title of the axis
        Friend calcUnits As String = ""                         'units to append on the end of the scale labels
        Friend calcUnitsAlt() As String = {}                    'alternate units translations which you can use in the user input XML
        Friend calcMin As Double                           'scales min value
        Friend calcMax As Double                           'scales max value
        Friend calcInc As Double                           'scales minor value amount (based on scripting units)
        Friend calcFmt As String = ""                           'scales labels format
        Friend calcScale As Double                        'value to multiply the scale by
        Friend calcLabels() As String = {}                      'array of scale labels
        'title settings
        Friend iTitleSize As Integer = 12
        Friend sTitleText As String = ""
        Friend sTitleFont As String = ""
        Friend cTitleFontID As modPlotsy2.clsFont = Nothing
        Friend sTitleColour As String = ""
        Friend cTitleColourID As modPlotsy2.clsColor = Nothing
        'scale settings
        Friend sScaleFont As String = ""
        Friend cScaleFontID As modPlotsy2.clsFont = Nothing
        Friend iScaleRotation As Integer = 0
        Friend sScaleColour As String = ""
        Friend cScaleColourID As modPlotsy2.clsColor = Nothing
        Friend sScaleFormat As String = ""
        Friend ScaleDivisorDesc As String = ""
        Friend ScaleDivisorUser As Double = 0
        Friend ScaleDivisorCalc As Double = 0
        'tics settings
        Friend sTicColour As String = ""
        Friend cTicColourID As modPlotsy2.clsColor = Nothing
        Friend sTicLineType As String = ""
        Friend cTicLineTypeID As modPlotsy2.clsLineStyle = Nothing
        Friend iTicSizeLeft As Integer = 0
        Friend iTicSizeRight As Integer = 0
        Friend TicMinor As Integer = 0
        Friend sTicMinorColour As String = ""
        Friend cTicMinorColourID As modPlotsy2.clsColor = Nothing
        Friend sTicMinorLineType As String = ""
        Friend cTicMinorLineTypeID As modPlotsy2.clsLineStyle = Nothing
        Friend iTicMinorSizeLeft As Integer = 0
        Friend iTicMinorSizeRight As Integer = 0
        'grid settings
        Friend GridOn As Integer = 0
        Friend sGridColour As String = ""
        Friend cGridColourID As modPlotsy2.clsColor = Nothing
        Friend sGridLineType As String = ""
        Friend cGridLineTypeID As modPlotsy2.clsLineStyle = Nothing
        Friend sGridZeroColour As String = ""
        Friend cGridZeroColourID As modPlotsy2.clsColor = Nothing
        Friend sGridZeroLineType As String = ""
        Friend cGridZeroLineTypeID As modPlotsy2.clsLineStyle = Nothing
        ''' <summary>
        ''' MemberwiseClone is shallow. The clone shares calcUnitsAlt, calcLabels and the font,
        ''' colour and line style objects with the original, so replace them before editing their
        ''' contents.
        ''' </summary>
        Public Function Clone() As clsAxis
            Return DirectCast(Me.MemberwiseClone(), clsAxis)
        End Function
    End Class
    Enum enumXAxisType
        Columns
        Rows
        Linear
        xClassified
    End Enum

    ''' <summary>
    ''' notinuse is the default for clsAxis.eStatus, so a new axis is off until set.
    ''' </summary>
    Enum eAxisType
        X
        Y1
        Y2
        Yother
        notinuse
    End Enum

    Public Enum eScaleMode
        normal
        ''' <summary>
        ''' The brackets are needed because Override is a Visual Basic keyword.
        ''' </summary>
        [override]
    End Enum

    ''' <summary>
    ''' NameWithFields and Units start as Nothing, unlike the other strings, so set the title before
    ''' the series is listed.
    ''' </summary>
    Friend Class clsSerThm
        'This class is for each possible theme instance within the data source
        Friend NameWithFields As String                                         'Title for the series from the input provided including fields
        Friend Units As String                                                  'unit change request for output
        Friend cYColID As modAppInfo.clsCol = Nothing                           'metric display for data
        Friend sYColName As String = ""                                         'not used
        Friend cThemeCol As modAppInfo.clsCol = Nothing                         'theme field used
        Friend sThemeColName As String = ""                                     'not used
        Friend ThemeString As String = ""                                       'each of the theme options for the series (if more than one you create a new thmser instance)
        Friend SeriesType As modGraph.enumSeriesType = modGraph.enumSeriesType.Line 'how the series is drawn on the graph
        Friend sLineType As String = ""                                         'xml command to specify the line type
        Friend cLineType As modPlotsy2.clsLineStyle                             'internal code to specify the line type
        Friend sColor As String = ""                                            'xml command to specify the line colour
        Friend cColor As modPlotsy2.clsColor = Nothing                          'internal code to specify the line colour
        Friend ShapeType As modPlotsy2.eShape = modPlotsy2.eShape.none          'symbol shape
        Friend iShapeSize As Integer = 10                                       'symbol size
        Friend sShapeFillColor As String = ""                                   'xml command to specify the symbol fill colour
        Friend cShapeFillColorID As modPlotsy2.clsColor = Nothing               'internal code to specify the symbol fill colour
        Friend sShapeOutColor As String = ""
        Friend cShapeOutColorID As modPlotsy2.clsColor = Nothing
        Friend YAxisID As Integer                                               'which y axis the symbols are plotted on

        Public Overrides Function ToString() As String
            Return NameWithFields
        End Function

        ''' <summary>
        ''' This is a shallow copy, as with clsAxis; the column, colour and line style objects stay
        ''' shared with the original.
        ''' </summary>
        Public Function Clone() As clsSerThm
            Return DirectCast(Me.MemberwiseClone(), clsSerThm)
        End Function

    End Class

    Class clsLayout
        'Reads everything affecting the layout of the plot (i.e. the first part of the xml file)
        Friend filename As String = "" 'name of file user has chosen to output as
        Friend path As String = "" 'location where the source plot files are
        Friend name As String = "" 'Name of the datasource source being graphed (not the graph itself)
        ''' <summary>
        ''' Starts empty, so GetUpperBound(0) returns -1 instead of failing.
        ''' </summary>
        Friend item() As clsLayoutItem = {}
        Friend eLegend As modPlotsy2.eLegend = modPlotsy2.eLegend.Auto
        ''' <summary>
        ''' 11000 by 8500 gives a landscape page in an 11 to 8.5 ratio.
        ''' </summary>
        Friend PageWidth As Integer = 11000
        Friend PageHeight As Integer = 8500
        Friend OutsideGraph As Boolean = False

        Public Overrides Function ToString() As String
            Return name
        End Function
    End Class

    Class clsLayoutItem
        Friend typ As modPlotsy2.eFileTopic
        ''' <summary>
        ''' x and y start as Nothing, unlike the empty arrays in clsLayout, so check them before
        ''' reading their bounds.
        ''' </summary>
        Friend x() As Single
        Friend xcalc As ePos
        Friend y() As Single
        Friend ycalc As ePos
        Friend cLineStyle As modPlotsy2.clsLineStyle = Nothing
        Friend sLineStyle As String = ""
        Friend cColour As modPlotsy2.clsColor = Nothing
        Friend sColour As String = ""
    End Class

    Class clsHeadFoot
        Friend Location As Integer
        Friend isFooter As Boolean
        Friend font As String
        Friend colour As String
        Friend text As String
    End Class

    Class clsCalcLayout
        'holds already calculated size of each component of the graph
        Friend paperWd As Single
        Friend paperHT As Single
        Friend scale As Single 'used to change the layout size (relative to millimetres i.e. 25.4mm per inch)
        Friend txtscl As Single 'if the layout scale has been changed by the user then change the font scale factor in the legend/table and area
        Friend numYaxis As Integer ' Number of [used] Y axes
        Friend GraphOnly As Boolean
        Friend eLegend As modPlotsy2.eLegend
        Friend grp As typPos
        Friend lgd As typPos
        Friend hdr As typPos
        Friend ftr As typPos
        Friend table As typPos
        Friend border() As typPos = {}
        Friend OutsideGraph As Boolean
        Friend title As typPos
        Friend ax As typPos
        Friend ay1 As typPos
        Friend ay2 As typPos
        Friend drw As typPos
        ''' <summary>
        ''' The typPos fields are copied by value, but the border array is shared with the original.
        ''' </summary>
        Friend Function Clone() As clsCalcLayout
            Dim x As New clsCalcLayout
            Return DirectCast(Me.MemberwiseClone(), clsCalcLayout)
        End Function
    End Class

End Module
