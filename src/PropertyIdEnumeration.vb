Public Enum PropertyIdEnumeration

    ''' <summary>
    ''' None is 0, so an unassigned field reads as None; the rest count up from 1.
    ''' </summary>
    None = 0
    General
    CheckBox
    RadioButton
    UpDownButton1
    UpDownButton5
    EditButton
    EditText
    EditTitleGroup

    ' Other names that MyPropertyGrid tests for the same ids.
    Title1 = EditButton
    PrimaryText1 = EditText
    TitleGroup = EditTitleGroup
    LeftMargin = UpDownButton1
    TopMargin = UpDownButton5

End Enum

''' <summary>
''' Property ids under other names, used by the settings classes of the choices, clues, border
''' and bad word filter rows: CaptionSubItem for categories and plain rows, CaptionRightValue for
''' checkbox rows.
''' </summary>
Public Enum PropertyFlagsEnumeration
    CaptionSubItem = PropertyIdEnumeration.General
    CaptionRightValue = PropertyIdEnumeration.CheckBox
End Enum
