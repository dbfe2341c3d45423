''' <summary>
''' The form that FrmSelectIUS.Questions.vb imports (Imports DX_App_Form_Generator.Form1); none of its
''' members is called.
''' </summary>
Public Class Form1
    Inherits Form
End Class
