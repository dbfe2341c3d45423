''' <summary>
''' Base Class for The Advance and Migration Frames
''' </summary>
''' <remarks></remarks>
Public Class frmBase

    ''' <summary>
    ''' Default Constructor
    ''' </summary>
    ''' <remarks></remarks>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Overridable Method to Initialize the Form UI
    ''' </summary>
    ''' <remarks></remarks>
    Public Overridable Sub InitUI()
        'Do nothing
    End Sub

    ''' <summary>
    '''  Overridable method to validate the Form
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Function ValidateStep() As Boolean
        ' The base form never reports a step as valid; derived forms override this with their own
        ' check.
        Return False
    End Function

End Class
