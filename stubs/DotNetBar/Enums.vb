' Stand-in for DevComponents DotNetBar (a commercial UI library not available here): the enums the project's files use.
Namespace DevComponents.DotNetBar
    Public Enum eBorderType
        SingleLine
    End Enum
    Public Enum eButtonColor
        BlueWithBackground
        OrangeWithBackground
    End Enum
    Public Enum eColorSchemePart
        BarBackground
        BarBackground2
        BarDockedBorder
        PanelBackground
        PanelBackground2
        PanelBorder
        PanelText
    End Enum
    Public Enum eCornerType
        Square
    End Enum
    ''' <summary>
    ''' The library's eDotNetBarStyle has many more styles; only StyleManagerControlled exists here.
    ''' </summary>
    Public Enum eDotNetBarStyle
        StyleManagerControlled
    End Enum
    Public Enum eShortcut
        AltDown
    End Enum
    Public Enum eStyleBorderType
        Solid
    End Enum
    Public Enum eCheckBoxStyle
        CheckBox
        RadioButton
    End Enum
    Public Enum eStyle
        Office2007Blue
    End Enum
End Namespace

Namespace DevComponents.Editors
    Public Enum eHorizontalAlignment
        Center
    End Enum
End Namespace
