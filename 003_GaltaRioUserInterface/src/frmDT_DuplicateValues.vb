Public Class frmDT_DuplicateValues

#Region "Variable declaration"
	'Declare the Dataset
	Private moDS As DataSet
	Private moDT_Indicator As DataTable
	Private moDT_IUS As DataTable
	'Declare the Queries object
	Private moQueries As DI5_DAQuery.Queries
	Private mSqlString As String
#End Region

	''' <summary>
	''' Mirroring for right-to-left is applied once here, not on activation.
	''' </summary>
	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call

		'Set the Direction property for the form from the resource string table
		'The function checks the Application culture and returns false if
		'the culture is LTR and special settings are not applied on it
		If AppGeneral.gbRTL Then
			'Call the function to set the direction of the form
			Call AppGeneral2.SetRTL(Me, True)
		End If

	End Sub

#Region "Form Events"
	Private Sub frmDT_validate_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
	End Sub
#End Region

#Region "Private Functions/SUBs"

	''' <summary>
	''' Activated fires each time the form regains focus, so the font and caption are reapplied
	''' and the language file is reloaded on every activation, not once.
	''' </summary>
	Private Sub frmDT_Validate_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
		Me.Cursor = Cursors.WaitCursor 'Show Hour Glass while displaying Duplicate values...
		ApplyUserPreferences()
		Me.Cursor = Cursors.Default 'Show Normal Cursor
	End Sub

	'############################################################
	'Name Of Procedure 	: 	ApplyUserPreferences
	'Inputs			 	: 	
	'Outputs			: 	
	'Returns 			: 	
	'Functionality		:   Performs the following functionality
	'							1. Changes the Font and font size acording to the seetings of VB Application
	'							2. Sets the caption of the form from the language file
	'############################################################
	Public Sub ApplyUserPreferences()
		'Change the font of the form according to the Vb Application
		'setings
		AppGeneral2.ApplyFont(Me)

		'Variable declaration
		Dim lXML As Xml.XmlDocument

		lXML = AppGeneral2.GetLanguageFile("")

		' Only the caption lookup is guarded; an error while loading the language file is not
		' caught here.
		Try
			Me.Text = AppGeneral2.GetLngStringValue(lXML, "DUPLICATE_INDICATORS")
		Catch ex As Exception
			AppGeneral.ShowErrorMessage(ex)
		Finally
			lXML = Nothing
		End Try
	End Sub

	''' <summary>
	''' Disposing the form closes it; the data objects are released after that, each checked
	''' first since any may be Nothing.
	''' </summary>
	Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
		'Release eac and every memory that is used	
		Me.Dispose()
		If Not IsNothing(moDS) Then
			moDS.Dispose()
			moDS = Nothing
		End If
		If Not IsNothing(moDT_Indicator) Then
			moDT_Indicator.Dispose()
			moDT_Indicator = Nothing
		End If
		If Not IsNothing(moDT_IUS) Then
			moDT_IUS.Dispose()
			moDT_IUS = Nothing
		End If
	End Sub
#End Region

End Class
