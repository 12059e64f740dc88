' Stand-in for the Infragistics Windows Forms controls (namespace Infragistics.Win): the appearance
' objects and shared enums the designers set. They are cosmetic here: accepted and kept, not drawn.

''' <summary>Colours, font and alignment a designer gives a control; kept but not applied.</summary>
Public Class Appearance
    Public Property BackColor As Color
    Public Property BackColor2 As Color
    Public Property BackGradientStyle As GradientStyle
    Public Property BackGradientAlignment As GradientAlignment
    Public Property BorderColor As Color
    Public Property ForeColor As Color
    Public ReadOnly Property FontData As New FontData
    Public Property TextHAlign As HAlign
    Public Property TextHAlignAsString As String
    Public Property TextVAlignAsString As String
    Public Property TextTrimming As TextTrimming
    Public Property Image As Object
End Class

''' <summary>Font settings of an Appearance.</summary>
Public Class FontData
    Public Property BoldAsString As String
    Public Property SizeInPoints As Single
    Public Property Italic As DefaultableBoolean
End Class

Public Enum DefaultableBoolean
    [Default]
    [True]
    [False]
End Enum

Public Enum UIElementBorderStyle
    Solid
    Dotted
End Enum

Public Enum GradientStyle
    Vertical
    Horizontal
End Enum

Public Enum GradientAlignment
    Element
End Enum

Public Enum TextTrimming
    EllipsisCharacter
End Enum

Public Enum HAlign
    Center
    Right
End Enum

Public Enum DropDownStyle
    DropDown
End Enum

Public Enum ValueListSortStyle
    Ascending
End Enum

Public Enum ButtonDisplayStyle
    Always
End Enum

Public Enum HeaderStyle
    WindowsXPCommand
End Enum

Public Enum ToolTipImage
    Info
    Warning
End Enum
