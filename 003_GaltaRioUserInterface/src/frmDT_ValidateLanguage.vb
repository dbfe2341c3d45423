Public Class frmDT_ValidateLanguage

    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Must follow InitializeComponent, which creates these controls and sets their diprop_RTL
        ' to False.
        If gbRTL Then
            AppGeneral2.SetRTL(Me, True)
            DI5_ToolBar1.diprop_RTL = gbRTL
            uc_DI5_NavigationBar1.diprop_RTL = gbRTL
            uc_DI5_CaptionBar.diprop_RTL = gbRTL
        End If
    End Sub

End Class
