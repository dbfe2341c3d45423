''' <summary>
''' Holds ten answer-type codes as short string constants, each paired with a label constant of the
''' same name plus _DISPLAY_TEXT. The codes and labels differ, except for AGGREGATE and CALCULATE,
''' where the code equals its label. Because these are Const values, they are fixed at compile time
''' and copied into the code that uses them, so changing one means rebuilding that code.
''' </summary>
Public Class AnswerTypes
    Public Const TEXTBOX As String = "TB"
    Public Const NUMERIC_TEXTBOX As String = "TBN"
    Public Const RADIOBUTTON As String = "RB"
    Public Const COMBOBOX As String = "CB"
    Public Const CHECKBOX As String = "CH"
    Public Const SPEICAL_RADIOBUTTON As String = "SRB"
    Public Const SPECIAL_COMBOBOX As String = "SCB"
    Public Const AGGREAGATE As String = "AGGREGATE"
    Public Const CALCULATE As String = "CALCULATE"
    Public Const GRID_TYPE As String = "GRID_TYPE"

    Public Const TEXTBOX_DISPLAY_TEXT As String = "Textbox"
    Public Const NUMERIC_TEXTBOX_DISPLAY_TEXT As String = "Numeric TextBox"
    Public Const RADIOBUTTON_DISPLAY_TEXT As String = "Radio – Text"
    Public Const COMBOBOX_DISPLAY_TEXT As String = "ComboBox – Text"
    Public Const CHECKBOX_DISPLAY_TEXT As String = "Checkbox"
    Public Const SPEICAL_RADIOBUTTON_DISPLAY_TEXT As String = "Radio – Numeric"
    Public Const SPECIAL_COMBOBOX_DISPLAY_TEXT As String = "ComboBox – Numeric"
    Public Const AGGREAGATE_DISPLAY_TEXT As String = "AGGREGATE"
    Public Const CALCULATE_DISPLAY_TEXT As String = "CALCULATE"
    Public Const GRID_TYPE_DISPLAY_TEXT As String = "Grid Type"

End Class
