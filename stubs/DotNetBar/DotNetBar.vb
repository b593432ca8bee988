' Stand-in for the commercial DevComponents DotNetBar library, not the real one: plain Windows
' Forms controls that show their text and raise Click. Style values are kept, not drawn.
Namespace DevComponents.DotNetBar

    Public Enum eDotNetBarStyle : [Default] : StyleManagerControlled : End Enum
    Public Enum eColorSchemePart : None : PanelBackground : PanelBackground2 : PanelBorder : PanelText : End Enum
    Public Enum eBorderType : None : SingleLine : End Enum
    Public Enum eCornerType : [Default] : Square : Rounded : End Enum
    Public Enum eButtonColor : [Default] : OrangeWithBackground : End Enum
    Public Enum eSymbolSet : Awesome : Material : End Enum

    Public Class SchemeColor
        Public ColorSchemePart As eColorSchemePart
    End Class

    ''' <summary>Style settings of a panel or label, kept only.</summary>
    Public Class ElementStyle
        Public Alignment As StringAlignment, Border As eBorderType, GradientAngle As Integer, CornerType As eCornerType
        Public ReadOnly BackColor1, BackColor2, BorderColor, ForeColor As New SchemeColor
    End Class

    Public Class OfficeForm
        Inherits Form
        Public Property EnableGlass As Boolean
    End Class

    Public Class PanelEx
        Inherits Panel
        Public Property CanvasColor As Color
        Public Property ColorSchemeStyle As eDotNetBarStyle
        Public Property DisabledBackColor As Color
        Public ReadOnly Property Style As New ElementStyle
    End Class

    Public Class LabelX
        Inherits Label
        Public ReadOnly Property BackgroundStyle As New ElementStyle
        Private ta As StringAlignment

        ''' <summary>Near, Center or Far: sets TextAlign to the left, middle or right.</summary>
        Public Property TextAlignment As StringAlignment
            Get
                Return ta
            End Get
            Set(value As StringAlignment)
                ta = value
                TextAlign = {ContentAlignment.MiddleLeft, ContentAlignment.MiddleCenter, ContentAlignment.MiddleRight}(value)
            End Set
        End Property
    End Class

    Public MustInherit Class ShapeDescriptor : End Class
    Public Class RoundRectangleShapeDescriptor : Inherits ShapeDescriptor : End Class

    Public Class ButtonX
        Inherits Button
        Public Property ColorTable As eButtonColor
        Public Property Shape As ShapeDescriptor
        Public Property Style As eDotNetBarStyle
        ''' <summary>
        ''' Symbol and the three settings after it are only stored here; a DotNetBar ButtonX draws
        ''' the named symbol beside its text.
        ''' </summary>
        Public Property Symbol As String
        Public Property SymbolColor As Color
        Public Property SymbolSize As Single
        Public Property SymbolSet As eSymbolSet

        Public Property TextColor As Color
            Get
                Return ForeColor
            End Get
            Set(value As Color)
                ForeColor = value
            End Set
        End Property
    End Class

End Namespace
