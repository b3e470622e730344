' Stand-in for the commercial Infragistics.Win types that frmMain sets: it only holds the values.
Namespace Win
    Public Class Appearance
        Public BackColor, BackColor2, BorderColor, ForeColor As Color
        Public BackGradientStyle As GradientStyle
        Public BackGradientAlignment As GradientAlignment
        Public TextTrimming As TextTrimming
        Public TextHAlign As HAlign
        Public TextHAlignAsString, TextVAlignAsString As String
        Public ReadOnly FontData As New FontData
    End Class

    Public Class FontData
        Public SizeInPoints As Single
        Public Name As String
    End Class

    ''' <summary>
    ''' This enum lacks the Infragistics Default member, so an unset field here reads as False.
    ''' </summary>
    Public Enum DefaultableBoolean
        [False]
        [True]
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
    End Enum

    Public Enum HeaderStyle
        WindowsXPCommand
    End Enum
End Namespace
