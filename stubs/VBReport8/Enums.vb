' Stand-in for the enums of VBReport8 that the report code sets.
Namespace AdvanceSoftware.VBReport8

    Public Enum BorderStyle
        None = 0
        Thin = 1
    End Enum

    Public Enum xlColor
        Automatic = -1
        Black = 1
    End Enum

    Public Enum FontStyle
        Regular = 0
        Bold = 1
    End Enum

    Public Enum HorizontalAlignment
        General = 0
        Left = 1
        Center = 2
        Right = 3
    End Enum

End Namespace
