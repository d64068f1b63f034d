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

End Enum
