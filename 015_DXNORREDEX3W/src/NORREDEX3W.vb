' Copies project data from a MySQL database into a Jet database made from a template file, filling
' areas, classifications, units, subgroups, indicators and data values, and then copies the
' finished file to a chosen destination. All writes go through moDevInfoConnection. MySQL reads
' use one connection for the outer reader and a second one for lookups made while that reader is
' open. Per-project ids sit in fields: ImportIndicators sets the area, classification, time period
' and indicator ids, and MapIUS, MapIUS2Classification, MapData and InsertDataValue read them to
' write IUS rows, classification links and data rows. New row ids the code keeps are read back
' with SELECT @@Identity right after their insert.
Imports System.ComponentModel
Imports System.IO
Imports MySql.Data.MySqlClient
Imports DI5_MessageBox


''' <summary>
''' The connections and every id captured during an import are instance fields, and the import
''' methods pass results to each other through them. They must therefore run on one instance in this
''' order: StartImport first, ImportSectors before ImportThemes and PrepareMasters, PrepareMasters
''' before ImportIndicators, and EndImport last.
''' </summary>
Friend Class NORREDEX3W
	Implements IDisposable

	''' <summary>
	''' Callers set this connection up through NORREDEXConnection, and StartImport copies its
	''' connection string to the second one.
	''' </summary>
	Private moNORREDEXConnection As New MySqlConnection
	''' <summary>
	''' A MySqlConnection serves only one open data reader at a time. GetSectorNid, GetAreaNid and
	''' MapData run their queries here while ImportIndicators still holds a reader open on
	''' moNORREDEXConnection.
	''' </summary>
	Private moNORREDEXConnection2 As New MySqlConnection
	''' <summary>
	''' Jet connection to the temporary copy at m_DatabaseFile. StartImport replaces it on each call
	''' and EndImport closes it.
	''' </summary>
	Private moDevInfoConnection As OleDb.OleDbConnection

	Private msDatabaseName As String = ""

	''' <summary>
	''' Full path of the temporary database. StartImport sets it and EndImport copies the file out
	''' and deletes it.
	''' </summary>
	Private m_DatabaseFile As String

	''' <summary>
	''' Set per project in ImportIndicators and read by MapIUS and InsertDataValue: the
	''' UT_Indicator_en row just inserted, the UT_timeperiod row for the project's date string, and
	''' the UT_Unit_en row for its funding currency.
	''' </summary>
	Private m_CurrentIndicator As Integer
	Private m_TimePeriod As Integer
	Private m_FundingCurrency As Integer

	''' <summary>
	''' Comma lists of IC_NId values built by GetSectorNid, or "-1" when nothing matched.
	''' MapIUS2Classification links each IUS row to these values.
	''' </summary>
	Private m_Sector As String
	Private m_SubSector As String
	Private m_Theme As String

	''' <summary>
	''' Identity of the latest UT_Indicator_Unit_Subgroup row, read by MapIUS2Classification.
	''' InsertDataValue writes its data rows against it.
	''' </summary>
	Private m_IUS As Integer

	''' <summary>
	''' Comma list of Area_NId values for the current project, built by GetAreaNid. InsertDataValue
	''' writes one data row per entry.
	''' </summary>
	Private m_Area As String = ""

	''' <summary>
	''' IC_NId of the 'NORREDEX 3W' source classification, set in PrepareMasters. It is used in
	''' classification links and in every data row.
	''' </summary>
	Private m_Source As Integer
	''' <summary>
	''' Unit_NId values of the fixed units that PrepareMasters inserts, and MapIUS picks one of them
	''' for each IUS row. When gbIncludeWhereUnit is off, m_Where keeps its earlier value, which is
	''' 0 on a new instance.
	''' </summary>
	Private m_Text As Integer
	Private m_Number As Integer
	Private m_Where As Integer
	Private m_Type As Integer
	Private m_Status As Integer
	Private m_ProjectNo As Integer
	Private m_USD As Integer
	Private m_YesNo As Integer
	Private m_Name As Integer

	''' <summary>
	''' Subgroup_Val_NId values of the fixed subgroups that PrepareMasters inserts, one for each
	''' kind of project attribute that MapIUS writes.
	''' </summary>
	Private m_Project_Type As Integer
	Private m_Project_Status As Integer
	Private m_CAP_project As Integer
	Private m_Primary_Beneficiary As Integer
	Private m_Primary_Beneficiaries As Integer
	Private m_Secondary_Beneficiary As Integer
	Private m_Secondary_Beneficiaries As Integer
	Private m_Total_Amount_Funded As Integer
	Private m_Funding_Type As Integer
	Private m_Funding_Status As Integer
	Private m_Reported_FTS As Integer
	Private m_Organization As Integer
	Private m_ImplementingPartners As Integer
	Private m_SubsectorSubgroup As Integer
	Private m_location As Integer

	''' <summary>
	''' True when no Country row has a NULL countrycode. It queries moNORREDEXConnection, so that
	''' connection must already be open. For such rows ImportAreas falls back to the country name as
	''' Area_ID.
	''' </summary>
	Public ReadOnly Property isCountryCodeValid() As Boolean
		Get
			Using moCommand As MySqlCommand = moNORREDEXConnection.CreateCommand
				With moCommand
					.CommandType = CommandType.Text
					.CommandText = "SELECT count(*) FROM Country WHERE countrycode is NULL"
					Dim iCount As Integer = Convert.ToInt32(.ExecuteScalar)

					Return (iCount = 0)
				End With
			End Using
		End Get
	End Property

	<Category("Database"), Description("Database name as to be displayed in user interface.")> _
		Friend Property DatabaseName() As String
		Get
			Return msDatabaseName
		End Get
		Set(ByVal value As String)
			msDatabaseName = value
		End Set
	End Property

	<Category("Database"), Description("Database connectione.")> _
	Friend ReadOnly Property NORREDEXConnection() As MySqlConnection
		Get
			Return moNORREDEXConnection
		End Get
	End Property

	<Category("Database"), Description("Database connectione.")> _
	Friend ReadOnly Property DevInfoConnection() As OleDb.OleDbConnection
		Get
			Return moDevInfoConnection
		End Get
	End Property

	''' <summary>
	''' Rebuilds the temporary database from the template and opens both MySQL-side and Jet
	''' connections, then imports areas. Each call starts from a fresh template copy, which discards
	''' the previous run's temp file. moNORREDEXConnection must already have a connection string,
	''' because the second connection copies it.
	''' </summary>
	Friend Sub StartImport()
		' A connection left open by an earlier run is closed first, so that File.Delete below can
		' remove the old temp file.
		If Not IsNothing(moDevInfoConnection) Then
			If moDevInfoConnection.State = ConnectionState.Open Then
				moDevInfoConnection.Close()
			End If
		End If

		Dim sTempPath As String

		' The paths are joined by plain string concatenation, so gsAppBinPath needs its trailing
		' separator.
		sTempPath = gsAppBinPath & "temp/"

		'Ensure that data folder exists for temporary database creation.
		If Not Directory.Exists(sTempPath) Then
			Directory.CreateDirectory(sTempPath)
		End If

		'Remove existing database.
		m_DatabaseFile = sTempPath & "NORREDEX 3W DI.mdb"

		If File.Exists(m_DatabaseFile) Then
			File.Delete(m_DatabaseFile)
		End If

		'Copy new database to data directory.
		File.Copy(gsAppBinPath & "Template/New Template.tpl", m_DatabaseFile)

		'Open connection
		moDevInfoConnection = New OleDb.OleDbConnection("Provider = Microsoft.Jet.OLEDB.4.0;Data source =" & m_DatabaseFile & ";Jet OLEDB:Database Password=<DATABASE_PASSWORD>;Persist Security Info=False;")
		moDevInfoConnection.Open()

		If Not IsNothing(moNORREDEXConnection2) Then
			If moNORREDEXConnection2.State = ConnectionState.Open Then
				moNORREDEXConnection2.Close()
			End If
		End If
		' The connection is closed before the string is copied, and it is reopened on every call,
		' so it always follows the current settings of moNORREDEXConnection.
		moNORREDEXConnection2.ConnectionString = moNORREDEXConnection.ConnectionString
		moNORREDEXConnection2.Open()

		' Areas are imported here, so UT_Area_en is filled before GetAreaNid matches project
		' locations against it by name.
		ImportAreas()
	End Sub

	''' <summary>
	''' Builds two-level sector classifications. capsector rows become top-level 'SC' entries with
	''' stdsubsector rows under them, and then sector rows become top-level entries with subsector
	''' rows under them. Names are looked up without regard to IC_Type, so a name already present is
	''' reused instead of inserted. Hash tables map each MySQL id to its IC_NId, so the next table
	''' can find its parent.
	''' </summary>
	Public Sub ImportSectors()
		Using moDevInfoCommand As OleDb.OleDbCommand = moDevInfoConnection.CreateCommand
			Dim oHashTable As New Hashtable
			Dim oParentHashTable As New Hashtable

			With moDevInfoCommand
				.CommandType = CommandType.Text
				' Classifications are rebuilt from scratch, and this also removes the 'NORREDEX
				' 3W' source row. If PrepareMasters ran earlier, m_Source would point to a deleted
				' row.
				.CommandText = "DELETE * FROM UT_Indicator_Classifications_en"
				.ExecuteNonQuery()

				Using moNORREDEXCommand As MySqlCommand = moNORREDEXConnection.CreateCommand
					With moNORREDEXCommand
						.CommandType = CommandType.Text

						.CommandText = "SELECT * FROM capsector"
						Using oReader As MySqlDataReader = .ExecuteReader
							While oReader.Read
								Try
									moDevInfoCommand.CommandText = "SELECT IC_NId FROM UT_Indicator_Classifications_en WHERE IC_NAME='" & RemoveQuotes(oReader("name").ToString) & "'"

									' Convert.ToInt32 turns a missing row (Nothing) into 0, so iID
									' <= 0 means the name is new.
									Dim iID As Integer = Convert.ToInt32(moDevInfoCommand.ExecuteScalar)
									If iID <= 0 Then
										moDevInfoCommand.CommandText = "INSERT INTO UT_Indicator_Classifications_en(IC_Name,IC_GID,IC_Parent_Nid,IC_Type) VALUES('" & RemoveQuotes(oReader("name").ToString) & "','" & System.Guid.NewGuid.ToString.ToUpper & "',-1,'SC')"
										moDevInfoCommand.ExecuteNonQuery()

										moDevInfoCommand.CommandText = "SELECT @@Identity"
									End If

									' If the name already existed, CommandText is still the name
									' lookup, so this ExecuteScalar returns the existing IC_NId.
									' After an insert it is SELECT @@Identity and returns the new
									' id. A repeated MySQL id makes Hashtable.Add throw, and the
									' catch reports it.
									oHashTable.Add(oReader("id").ToString, moDevInfoCommand.ExecuteScalar.ToString)
								Catch objException As Exception
									' A failure here skips only this row, and the loop goes on
									' with the next one.
									ShowMsg(objException.Message, frmMessage.Msg_IconType.Error, frmMessage.Msg_ButtonType.OK, True, Nothing)
								End Try
							End While

							oReader.Close()
						End Using

						' The capsector map becomes the parent map for the stdsubsector rows.
						oParentHashTable = oHashTable.Clone

						.CommandText = "SELECT * FROM stdsubsector"
						Using oReader As MySqlDataReader = .ExecuteReader
							While oReader.Read
								Try
									moDevInfoCommand.CommandText = "SELECT IC_NId FROM UT_Indicator_Classifications_en WHERE IC_NAME='" & RemoveQuotes(oReader("name").ToString) & "'"

									Dim iID As Integer = Convert.ToInt32(moDevInfoCommand.ExecuteScalar)
									If iID <= 0 Then
										' A capid missing from the parent map yields Nothing, and
										' its ToString throws, so that child is reported and
										' skipped. A name that already exists is neither inserted
										' nor mapped.
										moDevInfoCommand.CommandText = "INSERT INTO UT_Indicator_Classifications_en(IC_Name,IC_GID,IC_Parent_Nid,IC_Type) VALUES('" & RemoveQuotes(oReader("name").ToString) & "','" & System.Guid.NewGuid.ToString.ToUpper & "'," & oParentHashTable(oReader("capid").ToString).ToString & ",'SC')"
										moDevInfoCommand.ExecuteNonQuery()
									End If
								Catch objException As Exception
									ShowMsg(objException.Message, frmMessage.Msg_IconType.Error, frmMessage.Msg_ButtonType.OK, True, Nothing)
								End Try
							End While

							oReader.Close()
						End Using

						' Cleared so that the sector pass builds its own map from sector ids.
						oHashTable.Clear()

						.CommandText = "SELECT * FROM sector"
						Using oReader As MySqlDataReader = .ExecuteReader
							While oReader.Read
								Try
									moDevInfoCommand.CommandText = "SELECT IC_NId FROM UT_Indicator_Classifications_en WHERE IC_NAME='" & RemoveQuotes(oReader("name").ToString) & "'"

									Dim iID As Integer = Convert.ToInt32(moDevInfoCommand.ExecuteScalar)
									If iID <= 0 Then
										moDevInfoCommand.CommandText = "INSERT INTO UT_Indicator_Classifications_en(IC_Name,IC_GID,IC_Parent_Nid,IC_Type) VALUES('" & RemoveQuotes(oReader("name").ToString) & "','" & System.Guid.NewGuid.ToString.ToUpper & "',-1,'SC')"
										moDevInfoCommand.ExecuteNonQuery()

										moDevInfoCommand.CommandText = "SELECT @@Identity"
									End If

									oHashTable.Add(oReader("id").ToString, moDevInfoCommand.ExecuteScalar.ToString)
								Catch objException As Exception
									ShowMsg(objException.Message, frmMessage.Msg_IconType.Error, frmMessage.Msg_ButtonType.OK, True, Nothing)
								End Try
							End While

							oReader.Close()
						End Using

						' Sector ids now map to their IC_NId, which becomes the parent for the
						' subsector rows.
						oParentHashTable = oHashTable.Clone

						oHashTable.Clear()

						.CommandText = "SELECT * FROM subsector"
						Using oReader As MySqlDataReader = .ExecuteReader
							While oReader.Read
								Try
									moDevInfoCommand.CommandText = "SELECT IC_NId FROM UT_Indicator_Classifications_en WHERE IC_NAME='" & RemoveQuotes(oReader("name").ToString) & "'"

									Dim iID As Integer = Convert.ToInt32(moDevInfoCommand.ExecuteScalar)
									If iID <= 0 Then
										' The parent comes from the sector map by sectorid. For
										' example, a subsector with sectorid 3, where sector 3
										' became IC_NId 15, is inserted with IC_Parent_Nid 15.
										moDevInfoCommand.CommandText = "INSERT INTO UT_Indicator_Classifications_en(IC_Name,IC_GID,IC_Parent_Nid,IC_Type) VALUES('" & RemoveQuotes(oReader("name").ToString) & "','" & System.Guid.NewGuid.ToString.ToUpper & "'," & oParentHashTable(oReader("sectorid").ToString).ToString & ",'SC')"
										moDevInfoCommand.ExecuteNonQuery()

										moDevInfoCommand.CommandText = "SELECT @@Identity"
									End If

									oHashTable.Add(oReader("id").ToString, moDevInfoCommand.ExecuteScalar.ToString())
								Catch objException As Exception
									ShowMsg(objException.Message, frmMessage.Msg_IconType.Error, frmMessage.Msg_ButtonType.OK, True, Nothing)
								End Try
							End While

							oReader.Close()
						End Using
					End With
				End Using
			End With
		End Using
	End Sub

	''' <summary>
	''' Adds each projecttheme name as a top-level 'TH' classification. Unlike ImportSectors it does
	''' not clear the table first, so it relies on ImportSectors having emptied it earlier in the
	''' run. GetSectorNid later finds these rows by name and type 'TH'.
	''' </summary>
	Public Sub ImportThemes()
		Using moDevInfoCommand As OleDb.OleDbCommand = moDevInfoConnection.CreateCommand
			With moDevInfoCommand
				.CommandType = CommandType.Text

				Using moNORREDEXCommand As MySqlCommand = moNORREDEXConnection.CreateCommand
					With moNORREDEXCommand
						.CommandType = CommandType.Text

						.CommandText = "SELECT * FROM projecttheme"
						Using oReader As MySqlDataReader = .ExecuteReader
							While oReader.Read
								Try
									' The lookup includes IC_Type, so a theme can share its name
									' with a sector and still get its own row.
									moDevInfoCommand.CommandText = "SELECT IC_NId FROM UT_Indicator_Classifications_en WHERE IC_NAME='" & RemoveQuotes(oReader("name").ToString) & "' AND IC_Type='TH'"

									Dim iID As Integer = Convert.ToInt32(moDevInfoCommand.ExecuteScalar)
									If iID <= 0 Then
										' A theme whose name already exists as a theme
										' is not added again.
										moDevInfoCommand.CommandText = "INSERT INTO UT_Indicator_Classifications_en(IC_Name,IC_GID,IC_Parent_Nid,IC_Type) VALUES('" & RemoveQuotes(oReader("name").ToString) & "','" & System.Guid.NewGuid.ToString.ToUpper & "',-1,'TH')"
										moDevInfoCommand.ExecuteNonQuery()
									End If
								Catch objException As Exception
									ShowMsg(objException.Message, frmMessage.Msg_IconType.Error, frmMessage.Msg_ButtonType.OK, True, Nothing)
								End Try
							End While

							oReader.Close()
						End Using
					End With
				End Using
			End With
		End Using
	End Sub

	''' <summary>
	''' Creates the source classification and the fixed unit and subgroup rows, and keeps their
	''' identities in fields for MapIUS and InsertDataValue. Units and subgroups are deleted first,
	''' so ids from an earlier call are no longer valid afterwards. Each step adds a checked line to
	''' _listbox to show progress.
	''' </summary>
	Public Sub PrepareMasters(ByRef _listbox As CheckedListBox)
		Using moDevInfoCommand As OleDb.OleDbCommand = moDevInfoConnection.CreateCommand
			With moDevInfoCommand
				Dim objException As Exception

				'Add Source.
				_listbox.Items.Add("Importing Sources", True)

				.CommandType = CommandType.Text

				' Errors in the source step are swallowed, and m_Source is then left at 0 or at
				' its earlier value.
				Try
					moDevInfoCommand.CommandText = "SELECT IC_NId FROM UT_Indicator_Classifications_en WHERE IC_NAME='NORREDEX 3W'"
					' An existing 'NORREDEX 3W' row is reused. After ImportSectors has emptied the
					' table there is none, and a new one is inserted.
					m_Source = Convert.ToInt32(moDevInfoCommand.ExecuteScalar)
					If m_Source <= 0 Then
						.CommandText = "INSERT INTO UT_Indicator_Classifications_en(IC_Name,IC_Parent_Nid,IC_GId,IC_Type) values ('NORREDEX 3W',-1,'" & System.Guid.NewGuid.ToString.ToUpper & "','SR')"
						.ExecuteNonQuery()

						' @@Identity is read on the same connection directly after the insert, and
						' the new ids throughout this class are taken the same way.
						.CommandText = "SELECT @@Identity"
						m_Source = Convert.ToInt32(.ExecuteScalar)
					End If
				Catch objException
				End Try

				'Add Units
				_listbox.Items.Add("Importing Units", True)

				.CommandType = CommandType.Text
				' The unit table is emptied, so every Unit_NId below is fresh. ImportIndicators
				' later adds currency units to this same table.
				.CommandText = "DELETE * FROM UT_Unit_en"
				.ExecuteNonQuery()

				.CommandText = "INSERT INTO UT_Unit_en(Unit_Name,Unit_GId) values ('Text','" & System.Guid.NewGuid.ToString.ToUpper & "')"
				.ExecuteNonQuery()

				.CommandText = "SELECT @@Identity"
				m_Text = Convert.ToInt32(.ExecuteScalar)

				.CommandText = "INSERT INTO UT_Unit_en(Unit_Name,Unit_GId) values ('Number','" & System.Guid.NewGuid.ToString.ToUpper & "')"
				.ExecuteNonQuery()

				.CommandText = "SELECT @@Identity"
				m_Number = Convert.ToInt32(.ExecuteScalar)

				' Without this flag no '1 = Where' unit is created, and the Locations IUS rows in
				' MapIUS use the earlier value of m_Where.
				If gbIncludeWhereUnit Then
					.CommandText = "INSERT INTO UT_Unit_en(Unit_Name,Unit_GId) values ('1 = Where','" & System.Guid.NewGuid.ToString.ToUpper & "')"
					.ExecuteNonQuery()

					.CommandText = "SELECT @@Identity"
					m_Where = Convert.ToInt32(.ExecuteScalar)
				End If

				.CommandText = "INSERT INTO UT_Unit_en(Unit_Name,Unit_GId) values ('Type','" & System.Guid.NewGuid.ToString.ToUpper & "')"
				.ExecuteNonQuery()

				.CommandText = "SELECT @@Identity"
				m_Type = Convert.ToInt32(.ExecuteScalar)

				.CommandText = "INSERT INTO UT_Unit_en(Unit_Name,Unit_GId) values ('Status','" & System.Guid.NewGuid.ToString.ToUpper & "')"
				.ExecuteNonQuery()

				.CommandText = "SELECT @@Identity"
				m_Status = Convert.ToInt32(.ExecuteScalar)

				.CommandText = "INSERT INTO UT_Unit_en(Unit_Name,Unit_GId) values ('Project #','" & System.Guid.NewGuid.ToString.ToUpper & "')"
				.ExecuteNonQuery()

				.CommandText = "SELECT @@Identity"
				m_ProjectNo = Convert.ToInt32(.ExecuteScalar)

				.CommandText = "INSERT INTO UT_Unit_en(Unit_Name,Unit_GId) values ('USD','" & System.Guid.NewGuid.ToString.ToUpper & "')"
				.ExecuteNonQuery()

				.CommandText = "SELECT @@Identity"
				m_USD = Convert.ToInt32(.ExecuteScalar)

				.CommandText = "INSERT INTO UT_Unit_en(Unit_Name,Unit_GId) values ('Yes/No','" & System.Guid.NewGuid.ToString.ToUpper & "')"
				.ExecuteNonQuery()

				.CommandText = "SELECT @@Identity"
				m_YesNo = Convert.ToInt32(.ExecuteScalar)

				.CommandText = "INSERT INTO UT_Unit_en(Unit_Name,Unit_GId) values ('Name','" & System.Guid.NewGuid.ToString.ToUpper & "')"
				.ExecuteNonQuery()

				.CommandText = "SELECT @@Identity"
				m_Name = Convert.ToInt32(.ExecuteScalar)

				'Subgroup
				.CommandText = "DELETE * FROM UT_Subgroup_Vals_en"
				' Subgroups are rebuilt the same way, one for each IUS kind that MapIUS writes.
				.ExecuteNonQuery()

				_listbox.Items.Add("Importing Project Type", True)
				.CommandText = "INSERT INTO UT_Subgroup_Vals_en(Subgroup_Val,Subgroup_Val_GId) values ('Project Type','" & System.Guid.NewGuid.ToString.ToUpper & "')"
				.ExecuteNonQuery()

				.CommandText = "SELECT @@Identity"
				m_Project_Type = Convert.ToInt32(.ExecuteScalar)

				_listbox.Items.Add("Importing Project Status", True)
				.CommandText = "INSERT INTO UT_Subgroup_Vals_en(Subgroup_Val,Subgroup_Val_GId) values ('Project Status','" & System.Guid.NewGuid.ToString.ToUpper & "')"
				.ExecuteNonQuery()

				.CommandText = "SELECT @@Identity"
				m_Project_Status = Convert.ToInt32(.ExecuteScalar)

				_listbox.Items.Add("Importing CAP Project #", True)
				.CommandText = "INSERT INTO UT_Subgroup_Vals_en(Subgroup_Val,Subgroup_Val_GId) values ('CAP project #','" & System.Guid.NewGuid.ToString.ToUpper & "')"
				.ExecuteNonQuery()

				.CommandText = "SELECT @@Identity"
				m_CAP_project = Convert.ToInt32(.ExecuteScalar)

				_listbox.Items.Add("Importing Primary Beneficiary", True)
				.CommandText = "INSERT INTO UT_Subgroup_Vals_en(Subgroup_Val,Subgroup_Val_GId) values ('Primary Beneficiary','" & System.Guid.NewGuid.ToString.ToUpper & "')"
				.ExecuteNonQuery()

				.CommandText = "SELECT @@Identity"
				m_Primary_Beneficiary = Convert.ToInt32(.ExecuteScalar)

				_listbox.Items.Add("Importing Primary Beneficiaries", True)
				.CommandText = "INSERT INTO UT_Subgroup_Vals_en(Subgroup_Val,Subgroup_Val_GId) values ('Primary Beneficiaries','" & System.Guid.NewGuid.ToString.ToUpper & "')"
				.ExecuteNonQuery()

				.CommandText = "SELECT @@Identity"
				m_Primary_Beneficiaries = Convert.ToInt32(.ExecuteScalar)

				_listbox.Items.Add("Importing Secondary Beneficiary", True)
				.CommandText = "INSERT INTO UT_Subgroup_Vals_en(Subgroup_Val,Subgroup_Val_GId) values ('Secondary Beneficiary','" & System.Guid.NewGuid.ToString.ToUpper & "')"
				.ExecuteNonQuery()

				.CommandText = "SELECT @@Identity"
				m_Secondary_Beneficiary = Convert.ToInt32(.ExecuteScalar)

				_listbox.Items.Add("Importing Secondary Beneficiaries", True)
				.CommandText = "INSERT INTO UT_Subgroup_Vals_en(Subgroup_Val,Subgroup_Val_GId) values ('Secondary Beneficiaries','" & System.Guid.NewGuid.ToString.ToUpper & "')"
				.ExecuteNonQuery()

				.CommandText = "SELECT @@Identity"
				m_Secondary_Beneficiaries = Convert.ToInt32(.ExecuteScalar)

				_listbox.Items.Add("Importing Total Amount Funded", True)
				.CommandText = "INSERT INTO UT_Subgroup_Vals_en(Subgroup_Val,Subgroup_Val_GId) values ('Total Amount Funded','" & System.Guid.NewGuid.ToString.ToUpper & "')"
				.ExecuteNonQuery()

				.CommandText = "SELECT @@Identity"
				m_Total_Amount_Funded = Convert.ToInt32(.ExecuteScalar)

				_listbox.Items.Add("Importing Funding Type", True)
				.CommandText = "INSERT INTO UT_Subgroup_Vals_en(Subgroup_Val,Subgroup_Val_GId) values ('Funding Type','" & System.Guid.NewGuid.ToString.ToUpper & "')"
				.ExecuteNonQuery()

				.CommandText = "SELECT @@Identity"
				m_Funding_Type = Convert.ToInt32(.ExecuteScalar)

				_listbox.Items.Add("Importing Funding Status", True)
				.CommandText = "INSERT INTO UT_Subgroup_Vals_en(Subgroup_Val,Subgroup_Val_GId) values ('Funding Status','" & System.Guid.NewGuid.ToString.ToUpper & "')"
				.ExecuteNonQuery()

				.CommandText = "SELECT @@Identity"
				m_Funding_Status = Convert.ToInt32(.ExecuteScalar)

				' This subgroup is added without its own progress line.
				.CommandText = "INSERT INTO UT_Subgroup_Vals_en(Subgroup_Val,Subgroup_Val_GId) values ('Reported to FTS','" & System.Guid.NewGuid.ToString.ToUpper & "')"
				.ExecuteNonQuery()

				.CommandText = "SELECT @@Identity"
				m_Reported_FTS = Convert.ToInt32(.ExecuteScalar)

				_listbox.Items.Add("Importing Organization", True)
				.CommandText = "INSERT INTO UT_Subgroup_Vals_en(Subgroup_Val,Subgroup_Val_GId) values ('Organization','" & System.Guid.NewGuid.ToString.ToUpper & "')"
				.ExecuteNonQuery()

				.CommandText = "SELECT @@Identity"
				m_Organization = Convert.ToInt32(.ExecuteScalar)

				_listbox.Items.Add("Importing Implementing Partners", True)
				.CommandText = "INSERT INTO UT_Subgroup_Vals_en(Subgroup_Val,Subgroup_Val_GId) values ('Implementing Partners','" & System.Guid.NewGuid.ToString.ToUpper & "')"
				.ExecuteNonQuery()

				.CommandText = "SELECT @@Identity"
				m_ImplementingPartners = Convert.ToInt32(.ExecuteScalar)

				_listbox.Items.Add("Importing Sub-sectors", True)
				.CommandText = "INSERT INTO UT_Subgroup_Vals_en(Subgroup_Val,Subgroup_Val_GId) values ('Subsector','" & System.Guid.NewGuid.ToString.ToUpper & "')"
				.ExecuteNonQuery()

				.CommandText = "SELECT @@Identity"
				m_SubsectorSubgroup = Convert.ToInt32(.ExecuteScalar)

				_listbox.Items.Add("Importing Locations", True)
				.CommandText = "INSERT INTO UT_Subgroup_Vals_en(Subgroup_Val,Subgroup_Val_GId) values ('Location','" & System.Guid.NewGuid.ToString.ToUpper & "')"
				.ExecuteNonQuery()

				.CommandText = "SELECT @@Identity"
				m_location = Convert.ToInt32(.ExecuteScalar)

			End With
		End Using
	End Sub

	''' <summary>
	''' Turns each non-deleted project with a title into one indicator, together with its time
	''' period, funding currency unit, IUS rows, classification links and data rows. The five
	''' DELETEs empty the tables it fills, so a second call replaces the data instead of appending
	''' to it. Project rows stream from moNORREDEXConnection, and every nested MySQL lookup goes
	''' through moNORREDEXConnection2.
	''' </summary>
	Public Sub ImportIndicators(ByRef _listbox As CheckedListBox)
		Using moDevInfoCommand As OleDb.OleDbCommand = moDevInfoConnection.CreateCommand
			Dim sProjectDate As String = ""

			With moDevInfoCommand
				.CommandType = CommandType.Text

				.CommandText = "DELETE * FROM UT_timeperiod"
				.ExecuteNonQuery()

				.CommandText = "DELETE * FROM UT_Indicator_en"
				.ExecuteNonQuery()

				.CommandText = "DELETE * FROM UT_Indicator_Unit_Subgroup"
				.ExecuteNonQuery()

				.CommandText = "DELETE * FROM UT_Indicator_Classifications_IUS"
				.ExecuteNonQuery()

				.CommandText = "DELETE * FROM UT_DATA"
				.ExecuteNonQuery()

				Using moNORREDEXCommand As MySqlCommand = moNORREDEXConnection.CreateCommand
					With moNORREDEXCommand
						.CommandType = CommandType.Text

						' DISTINCT * drops only rows that are identical in every column.
						.CommandText = "SELECT DISTINCT * FROM Project WHERE deleted = '0'"
						Using oReader As MySqlDataReader = .ExecuteReader
							While oReader.Read
								If IsDBNull(oReader("projecttitle")) Then
									' skip it
								Else
									' Reset for each project, so the previous project's date
									' string cannot carry over.
									sProjectDate = ""
									' With neither date present, the period is today's date.
									If IsDBNull(oReader("startdate")) And IsDBNull(oReader("enddate")) Then
										sProjectDate = Format(Date.Today, "yyyy.MM.dd")
									Else
										If Not IsDBNull(oReader("startdate")) Then
											sProjectDate = GetValidDate(oReader("startdate"))
										End If

										' The end date is appended only when its text is not
										' already in the string, so equal dates give one date.
										' Start and end 2012.05.01 give '2012.05.01'; start
										' 2012.05.01 and end 2012.11.30 give
										' '2012.05.01-2012.11.30'. An end date that GetValidDate
										' turns into '' is found at index 0, so it adds nothing.
										If Not IsDBNull(oReader("enddate")) AndAlso sProjectDate.IndexOf(GetValidDate(oReader("enddate"))) = -1 Then
											If sProjectDate.Length > 0 Then
												sProjectDate = sProjectDate & "-"
											End If

											sProjectDate = sProjectDate & GetValidDate(oReader("enddate"))
										End If
									End If

									' Exceptions are reported here. One thrown before the indicator
									' insert leaves no trace of the project, while one thrown
									' after it leaves the indicator row in place.
									Try
										' Sets m_Area. It must run before MapIUS, whose data rows
										' are written once per area.
										GetAreaNid(oReader("id").ToString)

										' Mode 0 looks the id up in sector, 1 in subsector and 2
										' in projecttheme.
										m_Sector = GetSectorNid(oReader("sectorid").ToString, 0)

										' subsectorid arrives as bytes and is decoded as ASCII
										' into a comma list of ids. A null value is read as an
										' empty list, which gives no subsector link.
										m_SubSector = GetSectorNid(If(IsDBNull(oReader("subsectorid")), "", System.Text.ASCIIEncoding.ASCII.GetString(oReader("subsectorid"))), 1)

										m_Theme = GetSectorNid(oReader("projectthemeid").ToString, 2)

										' Time periods are shared, so projects with the same date
										' string reuse one UT_timeperiod row.
										moDevInfoCommand.CommandText = "SELECT TimePeriod_NId FROM UT_timeperiod WHERE timeperiod='" & RemoveQuotes(sProjectDate) & "'"
										m_TimePeriod = Convert.ToInt32(moDevInfoCommand.ExecuteScalar)
										If m_TimePeriod <= 0 Then
											moDevInfoCommand.CommandText = "INSERT INTO UT_timeperiod(timeperiod) VALUES('" & RemoveQuotes(sProjectDate) & "')"
											moDevInfoCommand.ExecuteNonQuery()

											moDevInfoCommand.CommandText = "SELECT @@Identity"
											m_TimePeriod = Convert.ToInt32(moDevInfoCommand.ExecuteScalar)
										End If

										moDevInfoCommand.CommandText = "INSERT INTO UT_Indicator_en(Indicator_Name,Indicator_GID) VALUES('" & RemoveQuotes(oReader("projecttitle").ToString) & "','" & System.Guid.NewGuid.ToString.ToUpper & "')"
										moDevInfoCommand.ExecuteNonQuery()

										moDevInfoCommand.CommandText = "SELECT @@Identity"
										m_CurrentIndicator = Convert.ToInt32(moDevInfoCommand.ExecuteScalar)

										' Without a currency, m_FundingCurrency is 0, and
										' the Total Amount Funded IUS row uses that unit.
										m_FundingCurrency = 0
										If Not IsDBNull(oReader("fundingCurrency")) Then
											Try
												' OLE DB binds ? parameters by position, so the name
												' @Unit_Name is ignored and the single value fills
												' the placeholder.
												moDevInfoCommand.CommandText = "SELECT Unit_NId FROM UT_Unit_en WHERE Unit_Name=?"
												moDevInfoCommand.Parameters.AddWithValue("@Unit_Name", oReader("fundingCurrency").ToString)

												m_FundingCurrency = Convert.ToInt32(moDevInfoCommand.ExecuteScalar)
												If m_FundingCurrency <= 0 Then
													' The parameter added above is still attached, so
													' the ? in this insert takes the same currency name.
													' It is cleared only after the insert has run.
													moDevInfoCommand.CommandText = "INSERT INTO UT_Unit_en(Unit_Name,Unit_GId) values (?,'" & System.Guid.NewGuid.ToString.ToUpper & "')"
													moDevInfoCommand.ExecuteNonQuery()
													moDevInfoCommand.Parameters.Clear()

													moDevInfoCommand.CommandText = "SELECT @@Identity"

													m_FundingCurrency = Convert.ToInt32(moDevInfoCommand.ExecuteScalar)
												End If
											Finally
												' Clearing in Finally keeps a leftover parameter
												' from reaching the next command run on
												' moDevInfoCommand.
												moDevInfoCommand.Parameters.Clear()
											End Try
										End If

										' Relies on m_CurrentIndicator, m_FundingCurrency,
										' m_TimePeriod, m_Area and the classification lists all
										' being set above.
										MapIUS(oReader)

										' Lets the window repaint and update the list box during a
										' long import.
										Application.DoEvents()

										_listbox.Items.Add(oReader("projecttitle").ToString, True)
										' Selecting the newest item keeps the latest project in
										' view.
										_listbox.SelectedIndex = _listbox.Items.Count - 1

									Catch objException As Exception
										ShowMsg(objException.Message, frmMessage.Msg_IconType.Error, frmMessage.Msg_ButtonType.OK, True, Nothing)
									End Try
								End If
							End While

							oReader.Close()
						End Using
					End With
				End Using
			End With
		End Using
	End Sub

	''' <summary>
	''' Copies the temp database over DestFileName, and a failed copy is reported and keeps the
	''' temp database. The
	''' connection is closed before the delete because Jet keeps the file open while connected.
	''' </summary>
	Public Sub EndImport(ByVal DestFileName As String)
		Dim bCopied As Boolean = False
		Try
			' Overwrite is allowed, so an existing file at DestFileName is replaced.
			File.Copy(m_DatabaseFile, DestFileName, True)
			bCopied = True
		Catch objException As Exception
			ShowMsg(objException.Message, frmMessage.Msg_IconType.Error, frmMessage.Msg_ButtonType.OK, True, Nothing)
		End Try

		' The connection is closed whether or not the copy worked, so another import needs a new
		' StartImport call.
		moDevInfoConnection.Close()
		moDevInfoConnection.Dispose()

		If bCopied Then
			Try
				' A failed delete is ignored, and StartImport removes any leftover temp file on
				' its next call.
				File.Delete(m_DatabaseFile)
			Catch objException As Exception
			End Try
		End If
	End Sub

	''' <summary>
	''' Maps a comma list of MySQL ids to a comma list of IC_NId values. Each id's name is read from
	''' the table chosen by iClassifcationType and then matched against
	''' UT_Indicator_Classifications_en. Ids '' and '0' return '-1' at once, which
	''' MapIUS2Classification treats as no link.
	''' </summary>
	Private Function GetSectorNid(ByVal sID As String, ByVal iClassifcationType As Integer) As String
		Dim sNidList As String = ""

		If sID = "" Or sID = "0" Then
			Return "-1"
		End If

		Dim oArray() As String = sID.Split(",")

		Using moDevInfoCommand As OleDb.OleDbCommand = moDevInfoConnection.CreateCommand
			Dim sName As String = ""

			With moDevInfoCommand
				.CommandType = CommandType.Text
				For n As Integer = 0 To oArray.Length - 1
					' This runs on moNORREDEXConnection2 because ImportIndicators holds a reader
					' open on the first connection.
					Using moNORREDEXCommand2 As MySqlCommand = moNORREDEXConnection2.CreateCommand
						With moNORREDEXCommand2
							.CommandType = CommandType.Text
							Select Case iClassifcationType
								Case 0
									.CommandText = "SELECT name FROM sector WHERE id=@id"
									sName = "SC"

								Case 1
									.CommandText = "SELECT name FROM subsector WHERE id=@id"
									sName = "SC"

								Case 2
									.CommandText = "SELECT name FROM projecttheme WHERE id=@id"
									sName = "TH"
							End Select
							.Parameters.AddWithValue("@id", oArray(n))

							' sID is reused here to hold the name. An id with no row makes
							' ExecuteScalar return Nothing, and the exception from ToString
							' reaches the caller.
							sID = .ExecuteScalar.ToString
						End With
					End Using

					' Names are matched together with IC_Type ('SC' for sectors and subsectors,
					' 'TH' for themes). A name with no classification is left out: ids
					' "4,9" where only 4 matches give "12", and no match at all gives "-1".
					moDevInfoCommand.CommandText = "SELECT IC_NId from UT_Indicator_Classifications_en WHERE IC_Name='" & RemoveQuotes(sID) & "'  AND IC_type='" & sName & "'"
					' Convert.ToString turns a missing match into '', which the branch below
					' skips.
					Dim sNid As String = Convert.ToString(moDevInfoCommand.ExecuteScalar)

					If sNid = "" Then
						' skip it
					ElseIf sNidList = "" Then
						sNidList = sNid
					Else
						sNidList = sNidList & "," & sNid
					End If
				Next
			End With
		End Using

		If sNidList = "" Then
			Return "-1"
		End If
		Return sNidList
	End Function

	''' <summary>
	''' Fills m_Area with the Area_NId values of the project's locations. Each
	''' projectgeographiclocation row contributes at most one id, whose name is read from the MySQL
	''' table for its level and then matched by name in UT_Area_en. m_Area is reset first, so a
	''' project without matching locations ends with an empty list.
	''' </summary>
	Private Sub GetAreaNid(ByVal sprojectid As String)
		Dim sAreaName As String = ""
		Dim oIDs As New ArrayList
		Dim oSeen As New ArrayList
		Dim sAreaID As String = ""
		Dim sAreaNid As String = ""
		Dim oAreaLevels As New ArrayList
		Dim iAreaLevel As Integer


		m_Area = ""

		Using oAreaCMD As MySqlCommand = moNORREDEXConnection2.CreateCommand
			With oAreaCMD
				.CommandType = CommandType.Text
				.CommandText = "SELECT * from projectgeographiclocation where projectid=@id"
				.Parameters.AddWithValue("@id", sprojectid)
				' This reader is not in a Using block. It is closed before the loop below reuses
				' the same command and connection for the name queries.
				Dim oReader As MySqlDataReader = .ExecuteReader

				' For each location row, the deepest level with a positive id not collected before
				' wins, because each later check overwrites sAreaID. admin1Id 5 and admin2Id 17
				' with the rest null give id 17 at level 2. The seen check compares ids
				' within the same level.
				While oReader.Read
					sAreaID = ""
					iAreaLevel = 0

					If Not (IsDBNull(oReader("admin1Id")) = True) Then
						If Val(oReader("admin1Id")) > 0 Then
							If Not oSeen.Contains("1:" & oReader("admin1Id").ToString) Then
								sAreaID = oReader("admin1Id").ToString
								iAreaLevel = 1
							End If
						End If
					End If

					If Not (IsDBNull(oReader("admin2Id")) = True) Then
						If Val(oReader("admin2Id")) > 0 Then
							If Not oSeen.Contains("2:" & oReader("admin2Id").ToString) Then
								sAreaID = oReader("admin2Id").ToString
								iAreaLevel = 2
							End If
						End If
					End If

					If Not (IsDBNull(oReader("admin3Id")) = True) Then
						If Val(oReader("admin3Id")) > 0 Then
							If Not oSeen.Contains("3:" & oReader("admin3Id").ToString) Then
								sAreaID = oReader("admin3Id").ToString
								iAreaLevel = 3
							End If
						End If
					End If

					If Not (IsDBNull(oReader("admin4Id")) = True) Then
						If Val(oReader("admin4Id")) > 0 Then
							If Not oSeen.Contains("4:" & oReader("admin4Id").ToString) Then
								sAreaID = oReader("admin4Id").ToString
								iAreaLevel = 4
							End If
						End If
					End If
					If Not (IsDBNull(oReader("placeNameId")) = True) Then
						If Val(oReader("placeNameId")) > 0 Then
							If Not oSeen.Contains("5:" & oReader("placeNameId").ToString) Then
								sAreaID = oReader("placeNameId").ToString
								iAreaLevel = 5
							End If
						End If
					End If

					' A row whose ids are all null, zero or already collected adds nothing.
					If Not sAreaID = "" Then
						oIDs.Add(sAreaID)
						oSeen.Add(iAreaLevel & ":" & sAreaID)
						oAreaLevels.Add(iAreaLevel)
					End If
				End While
				oReader.Close()
				' oIDs and oAreaLevels grow together, so index i holds one id and its matching
				' level.
				For i As Integer = 0 To oIDs.Count - 1
					If CType(oAreaLevels(i), Integer) = 0 Then
						.CommandText = "SELECT name from country where id=@id"
					ElseIf CType(oAreaLevels(i), Integer) = 5 Then
						.CommandText = "SELECT name from placename where id=@id"
					Else
						' Levels 1 to 4 read admin1names through admin4names, with the level
						' number in the table name, and level 5 reads placename.
						.CommandText = "SELECT name from admin" & CType(oAreaLevels(i), Integer) & "names where id=@id"
					End If
					' Clear removes the @id left from the location query or from the previous pass
					' before @id is added again.
					.Parameters.Clear()
					.Parameters.AddWithValue("@id", CType(oIDs(i), String))


					' An id with no name row gives Nothing, and the exception from ToString
					' reaches ImportIndicators.
					sAreaName = .ExecuteScalar.ToString


					Using moDevInfoCommand As OleDb.OleDbCommand = moDevInfoConnection.CreateCommand
						With moDevInfoCommand
							moDevInfoCommand.CommandType = CommandType.Text
							' Matching is by name only, and ExecuteScalar takes the first row
							' returned, even when areas on other levels share that name.
							moDevInfoCommand.CommandText = "SELECT Area_Nid from UT_Area_en WHERE Area_Name='" & RemoveQuotes(sAreaName) & "'"
							sAreaNid = Convert.ToString(moDevInfoCommand.ExecuteScalar)

							' Names with no area row are left out of m_Area.
							If Not sAreaNid = "" Then
								If m_Area = "" Then
									m_Area = sAreaNid
								Else
									m_Area = m_Area & "," & sAreaNid
								End If
							End If

						End With
					End Using
				Next

			End With
		End Using

	End Sub

	''' <summary>
	''' Formats a date value as yyyy.MM.dd; for example, a DateTime of 7 March 2011 gives
	''' '2011.03.07'. When Convert.ToDateTime fails, the text is split on '/'. The year is kept if
	''' it is non-zero, and then each non-zero month and day is added as two digits, but only after
	''' a year was kept. '2011/3/0' gives '2011.03' and '2011/0/0' gives '2011'.
	''' </summary>
	Private Function GetValidDate(ByVal sDate As Object) As String
		Try
			Return Format(Convert.ToDateTime(sDate), "yyyy.MM.dd")
		Catch objException As Exception
			Dim oDate() As String
			Dim sReturnDate As String = ""

			oDate = (sDate.ToString & "//").Split("/"c)

			' Two slashes are appended so that input with fewer slashes reads its missing parts
			' as zero.
			If Val(oDate(0)) > 0 Then
				sReturnDate = sReturnDate & oDate(0)
			End If

			If Val(oDate(1)) > 0 AndAlso sReturnDate.Length > 0 Then
				sReturnDate = sReturnDate & "." & Format(Val(oDate(1)), "00")
			End If

			If Val(oDate(2)) > 0 AndAlso sReturnDate.Length > 0 Then
				sReturnDate = sReturnDate & "." & Format(Val(oDate(2)), "00")
			End If

			Return sReturnDate
		End Try
	End Function

	Private Sub MapIUS2Classification()
		Using moDevInfoCommand As OleDb.OleDbCommand = moDevInfoConnection.CreateCommand
			With moDevInfoCommand
				Dim sList() As String
				Dim x As Integer

				.CommandType = CommandType.Text
				.CommandText = "SELECT @@Identity"

				m_IUS = Convert.ToInt32(.ExecuteScalar)

				If m_IUS = -1 Then Exit Sub

				If Not m_Sector = "-1" Then
					.CommandText = "INSERT into UT_Indicator_Classifications_IUS(IC_Nid,IUSNID) values(" & m_Sector & "," & m_IUS & ")"
					.ExecuteNonQuery()
				End If

				If Not m_SubSector = "-1" Then
					' A subsector list can hold several ids, and '12,15' gives two link rows. The
					' sector and theme values each go into a single insert.
					sList = m_SubSector.Split(",")

					For x = 0 To sList.Length - 1
						.CommandText = "INSERT into UT_Indicator_Classifications_IUS(IC_Nid,IUSNID) values(" & sList(x) & "," & m_IUS & ")"
						.ExecuteNonQuery()
					Next
				End If

				If Not m_Theme = "-1" Then
					.CommandText = "INSERT into UT_Indicator_Classifications_IUS(IC_Nid,IUSNID) values(" & m_Theme & "," & m_IUS & ")"
					.ExecuteNonQuery()
				End If

				If Not m_Source = -1 Then
					.CommandText = "INSERT into UT_Indicator_Classifications_IUS(IC_Nid,IUSNID) values(" & m_Source & "," & m_IUS & ")"
					.ExecuteNonQuery()
				End If

			End With
		End Using
	End Sub

	''' <summary>
	''' Turns one project column into data value text and passes it to InsertDataValue. idatatype
	''' picks the conversion and follows the order of the blocks in MapIUS, from 0 for project type
	''' to 14 for location. Id columns are resolved to names through moNORREDEXConnection2, lists
	''' are joined with ', ', and plain columns are used as text.
	''' </summary>
	Private Sub MapData(ByVal sId As Object, ByVal idatatype As Integer)
		Dim svalue As String

		Using moNORREDEXCommand2 As MySqlCommand = moNORREDEXConnection2.CreateCommand
			With moNORREDEXCommand2
				.CommandType = CommandType.Text
				Select Case idatatype
					Case 0
						.CommandText = "SELECT name FROM projecttype Where id=@id"
						.Parameters.AddWithValue("@id", sId.ToString)
						' A failed lookup is swallowed and leaves svalue unassigned. VB compares a
						' Nothing string as equal to "", so the final check then writes nothing.
						Try
							svalue = .ExecuteScalar.ToString
						Catch ex As Exception
						End Try
					Case 1
						.CommandText = "SELECT name FROM projectstatus Where id=@id"
						.Parameters.AddWithValue("@id", sId.ToString)
						Try
							svalue = .ExecuteScalar.ToString
						Catch ex As Exception
						End Try
					Case 2
						' DBNull.ToString returns '', so a null column produces no data row.
						svalue = sId.ToString
					Case 3
						.CommandText = "SELECT name FROM beneficiary Where id=@id"
						.Parameters.AddWithValue("@id", sId.ToString)
						Try
							svalue = .ExecuteScalar.ToString
						Catch ex As Exception
						End Try
					Case 4
						svalue = sId.ToString
					Case 5
						svalue = ""
						' The column is decoded from bytes as ASCII and each id is resolved on its
						' own, so ids '2,5' become the two beneficiary names joined by ', '.
						Dim sList() As String = System.Text.ASCIIEncoding.ASCII.GetString(sId).Split(","c)
						For i = 0 To sList.Length - 1
							.CommandText = "SELECT name FROM beneficiary Where id=@id"
							.Parameters.Clear()
							.Parameters.AddWithValue("@id", sList(i))
							Try
								If svalue.Length > 0 Then
									svalue = svalue & ", "
								End If
								svalue = svalue & .ExecuteScalar.ToString
							Catch ex As Exception
							End Try
						Next
					Case 6
						svalue = sId.ToString
					Case 7
						' CType to Double throws on a null amount. The exception leaves MapData
						' and is dropped by the catch in MapIUS, after the IUS row and its links
						' have already been written.
						svalue = CType(sId, Double).ToString
					Case 8
						.CommandText = "SELECT name FROM fundingtype Where id=@id"
						.Parameters.AddWithValue("@id", sId.ToString)

						Try
							svalue = .ExecuteScalar.ToString
						Catch ex As Exception
						End Try


					Case 9
						.CommandText = "SELECT name FROM fundingstatus Where id=@id"
						.Parameters.AddWithValue("@id", sId.ToString)

						Try
							svalue = .ExecuteScalar.ToString
						Catch ex As Exception
						End Try

					Case 10
						' Written as 'True' or 'False'.
						svalue = CType(sId, Boolean).ToString
					Case 11
						.CommandText = "SELECT name FROM organization WHERE id=@id"
						.Parameters.AddWithValue("@id", sId.ToString)
						' This lookup has no Try, so a missing organization makes ToString throw,
						' and MapIUS drops the value.
						svalue = .ExecuteScalar.ToString
					Case 12
						svalue = ""
						' implementingPartners is read as text rather than bytes before it is
						' split on commas.
						Dim sList() As String = sId.ToString.Split(","c)
						For i = 0 To sList.Length - 1
							.CommandText = "SELECT name FROM organization WHERE id=@id"
							.Parameters.Clear()
							.Parameters.AddWithValue("@id", sList(i))
							Try
								If svalue.Length > 0 Then
									svalue = svalue & ", "
								End If
								svalue = svalue & .ExecuteScalar.ToString
							Catch ex As Exception
							End Try
						Next
					Case 13
						svalue = ""
						Dim sList() As String = System.Text.ASCIIEncoding.ASCII.GetString(sId).Split(","c)
						For i = 0 To sList.Length - 1
							' Ids of '0' are skipped, so '0,7' yields only the name of subsector
							' 7.
							If Not sList(i) = "0" Then
								.CommandText = "SELECT name FROM subsector Where id=@id"
								.Parameters.Clear()
								.Parameters.AddWithValue("@id", sList(i))
								Try
									If svalue.Length > 0 Then
										svalue = svalue & ", "
									End If
									svalue = svalue & .ExecuteScalar.ToString
								Catch ex As Exception
								End Try
							End If
						Next
					Case 14
						' MapIUS passes '1' here, so each location IUS gets the value 1 in every
						' project area, matching the unit name '1 = Where'.
						svalue = sId.ToString
				End Select
			End With
		End Using
		' An empty result, including an unassigned svalue, writes nothing.
		If svalue <> "" Then
			InsertDataValue(svalue)
		End If
	End Sub

	''' <summary>
	''' Writes one UT_DATA row per entry in m_Area, each with the current m_IUS, m_TimePeriod and
	''' m_Source and footnote -1. For m_Area '31,40' and the value 'Ongoing', two rows are written.
	''' An empty m_Area splits into one empty item, and the error from that insert is reported like
	''' any other.
	''' </summary>
	Private Sub InsertDataValue(ByVal sDataValue As String)
		Dim sList() As String = m_Area.Split(",")

		Using moDevInfoCommand As OleDb.OleDbCommand = moDevInfoConnection.CreateCommand
			moDevInfoCommand.CommandType = CommandType.Text
			For i = 0 To sList.Length() - 1
				moDevInfoCommand.CommandText = "INSERT INTO UT_DATA(IUSNID,Area_NId,Timeperiod_NId,Data_value,Footnote_Nid,Source_NId) values (" & m_IUS & "," & sList(i) & "," & m_TimePeriod & ",'" & RemoveQuotes(sDataValue) & "',-1," & m_Source & ")"
				' Each row succeeds or fails on its own, so one failing area does not stop the
				' rest.
				Try
					moDevInfoCommand.ExecuteNonQuery()
				Catch ex As Exception
					ShowMsg(ex.Message, frmMessage.Msg_IconType.Error, frmMessage.Msg_ButtonType.OK, True, Nothing)
				End Try

			Next
		End Using
	End Sub

	''' <summary>
	''' Writes the fifteen IUS rows of the current indicator, each pairing a unit with one of the
	''' subgroups from PrepareMasters. Every block follows the same order. It inserts the IUS row,
	''' then calls MapIUS2Classification at once so that it reads this row's identity into m_IUS,
	''' then calls MapData, whose data rows use that m_IUS. The blocks are independent, so a failure
	''' skips only the rest of its own block.
	''' </summary>
	Private Sub MapIUS(ByVal oReader As MySql.Data.MySqlClient.MySqlDataReader)
		Using moDevInfoCommand As OleDb.OleDbCommand = moDevInfoConnection.CreateCommand
			With moDevInfoCommand
				.CommandType = CommandType.Text

				'Project Type
				Try
					.CommandText = "INSERT INTO UT_Indicator_Unit_Subgroup(Indicator_NId,Unit_NId,Subgroup_Val_Nid) values(" & m_CurrentIndicator & "," & m_Type & "," & m_Project_Type & ")"
					.ExecuteNonQuery()

					MapIUS2Classification()

					MapData(oReader("projecttypeid"), 0)
				Catch ex As Exception
					' Only this first block reports its error, and the blocks after it drop theirs
					' without a message.
					ShowMsg(ex.Message, frmMessage.Msg_IconType.Error, frmMessage.Msg_ButtonType.OK, True, Nothing)
				End Try

				' Project Status
				Try
					.CommandText = "INSERT INTO UT_Indicator_Unit_Subgroup(Indicator_NId,Unit_NId,Subgroup_Val_Nid) values(" & m_CurrentIndicator & "," & m_Status & "," & m_Project_Status & ")"
					.ExecuteNonQuery()

					MapIUS2Classification()

					MapData(oReader("projectstatusid"), 1)
				Catch ex As Exception
				End Try

				'CAP Project #
				Try
					.CommandText = "INSERT INTO UT_Indicator_Unit_Subgroup(Indicator_NId,Unit_NId,Subgroup_Val_Nid) values(" & m_CurrentIndicator & "," & m_ProjectNo & "," & m_CAP_project & ")"
					.ExecuteNonQuery()

					MapIUS2Classification()

					MapData(oReader("capNumber"), 2)
				Catch ex As Exception
				End Try

				'Primary  Beneficiary
				Try
					.CommandText = "INSERT INTO UT_Indicator_Unit_Subgroup(Indicator_NId,Unit_NId,Subgroup_Val_Nid) values(" & m_CurrentIndicator & "," & m_Type & "," & m_Primary_Beneficiary & ")"
					.ExecuteNonQuery()

					MapIUS2Classification()

					MapData(oReader("primarybeneficiaryId"), 3)
				Catch ex As Exception
				End Try

				'Primary  Beneficiaries
				Try
					.CommandText = "INSERT INTO UT_Indicator_Unit_Subgroup(Indicator_NId,Unit_NId,Subgroup_Val_Nid) values(" & m_CurrentIndicator & "," & m_Number & "," & m_Primary_Beneficiaries & ")"
					.ExecuteNonQuery()

					MapIUS2Classification()

					MapData(oReader("numOfPrimarybeneficiary"), 4)
				Catch ex As Exception
				End Try

				'Secondary  Beneficiary
				Try
					.CommandText = "INSERT INTO UT_Indicator_Unit_Subgroup(Indicator_NId,Unit_NId,Subgroup_Val_Nid) values(" & m_CurrentIndicator & "," & m_Type & "," & m_Secondary_Beneficiary & ")"
					.ExecuteNonQuery()

					MapIUS2Classification()

					MapData(oReader("secondarybeneficiaryId"), 5)
				Catch ex As Exception
				End Try

				'Secondary  Beneficiaries
				Try
					.CommandText = "INSERT INTO UT_Indicator_Unit_Subgroup(Indicator_NId,Unit_NId,Subgroup_Val_Nid) values(" & m_CurrentIndicator & "," & m_Number & "," & m_Secondary_Beneficiaries & ")"
					.ExecuteNonQuery()

					MapIUS2Classification()

					MapData(oReader("numOfSecondarybeneficiary"), 6)
				Catch ex As Exception
				End Try

				'Total Amount Funded
				Try
					' The unit is the project's currency found in ImportIndicators, so amounts in
					' different currencies fall under different units.
					.CommandText = "INSERT INTO UT_Indicator_Unit_Subgroup(Indicator_NId,Unit_NId,Subgroup_Val_Nid) values(" & m_CurrentIndicator & "," & m_FundingCurrency & "," & m_Total_Amount_Funded & ")"
					.ExecuteNonQuery()

					MapIUS2Classification()

					MapData(oReader("fundingAmount"), 7)
				Catch ex As Exception
				End Try

				'Funding Type
				Try
					.CommandText = "INSERT INTO UT_Indicator_Unit_Subgroup(Indicator_NId,Unit_NId,Subgroup_Val_Nid) values(" & m_CurrentIndicator & "," & m_Type & "," & m_Funding_Type & ")"
					.ExecuteNonQuery()

					MapIUS2Classification()

					MapData(oReader("fundingTypeId"), 8)
				Catch ex As Exception
				End Try

				'Funding Status
				Try
					.CommandText = "INSERT INTO UT_Indicator_Unit_Subgroup(Indicator_NId,Unit_NId,Subgroup_Val_Nid) values(" & m_CurrentIndicator & "," & m_Status & "," & m_Funding_Status & ")"
					.ExecuteNonQuery()

					MapIUS2Classification()

					MapData(oReader("fundingStatusId"), 9)
				Catch ex As Exception
				End Try

				'Reported to FTS
				Try
					.CommandText = "INSERT INTO UT_Indicator_Unit_Subgroup(Indicator_NId,Unit_NId,Subgroup_Val_Nid) values(" & m_CurrentIndicator & "," & m_YesNo & "," & m_Reported_FTS & ")"
					.ExecuteNonQuery()

					MapIUS2Classification()

					MapData(oReader("fundReportedToFTS"), 10)
				Catch ex As Exception
				End Try

				'Organization
				Try
					.CommandText = "INSERT INTO UT_Indicator_Unit_Subgroup(Indicator_NId,Unit_NId,Subgroup_Val_Nid) values(" & m_CurrentIndicator & "," & m_Name & "," & m_Organization & ")"
					.ExecuteNonQuery()

					MapIUS2Classification()

					MapData(oReader("orgid"), 11)
				Catch ex As Exception
				End Try

				'Implementing Partners
				Try
					.CommandText = "INSERT INTO UT_Indicator_Unit_Subgroup(Indicator_NId,Unit_NId,Subgroup_Val_Nid) values(" & m_CurrentIndicator & "," & m_Name & "," & m_ImplementingPartners & ")"
					.ExecuteNonQuery()

					MapIUS2Classification()

					MapData(oReader("implementingPartners"), 12)
				Catch ex As Exception
				End Try

				'Subsectors
				Try
					.CommandText = "INSERT INTO UT_Indicator_Unit_Subgroup(Indicator_NId,Unit_NId,Subgroup_Val_Nid) values(" & m_CurrentIndicator & "," & m_Type & "," & m_SubsectorSubgroup & ")"
					.ExecuteNonQuery()

					MapIUS2Classification()

					MapData(oReader("subSectorId"), 13)
				Catch ex As Exception
				End Try

				'Locations
				Try
					' Uses m_Where, which PrepareMasters fills only when gbIncludeWhereUnit is
					' set.
					.CommandText = "INSERT INTO UT_Indicator_Unit_Subgroup(Indicator_NId,Unit_NId,Subgroup_Val_Nid) values(" & m_CurrentIndicator & "," & m_Where & "," & m_location & ")"
					.ExecuteNonQuery()

					MapIUS2Classification()

					' The value is fixed at '1', and the areas come from m_Area.
					MapData("1", 14)
				Catch ex As Exception
				End Try

			End With
		End Using
	End Sub

	''' <summary>
	''' Rebuilds the area tree from the MySQL tables Continent, Region, Country and admin1names to
	''' admin4names as levels 1 to 7, then writes the level names. Each pass maps MySQL ids to new
	''' Area_NIds in oHash, and that map is copied to oParentlHash so the next level can find its
	''' parents. A row whose parent is missing is skipped, and so are all of its descendants.
	''' </summary>
	Private Sub ImportAreas()
		Dim sCountryCode As String = ""
		Dim sRegionID As String = ""
		Dim iIndex As Integer

		Using moDevInfoCommand As OleDb.OleDbCommand = moDevInfoConnection.CreateCommand
			Dim oParentlHash As New Hashtable
			Dim oHash As New Hashtable

			With moDevInfoCommand
				moDevInfoCommand.CommandType = CommandType.Text

				.CommandText = "DELETE * FROM UT_AREA_en"
				.ExecuteNonQuery()

				.CommandText = "DELETE * FROM UT_Area_Map_Layer"
				.ExecuteNonQuery()

				.CommandText = "DELETE * FROM UT_Area_Map_Metadata_en"
				.ExecuteNonQuery()

				.CommandText = "DELETE * FROM UT_Area_Map"
				.ExecuteNonQuery()

				.CommandText = "DELETE * FROM UT_Area_Level_en"
				.ExecuteNonQuery()

				Using moIndicatorCommand As MySqlCommand = moNORREDEXConnection.CreateCommand
					With moIndicatorCommand
						.CommandType = CommandType.Text

						.CommandText = "SELECT * FROM Continent"
						Using oReader As MySqlDataReader = .ExecuteReader
							While oReader.Read
								Try
									iIndex = iIndex + 1

									' Continents are roots, with parent -1 and Area_ID set to the
									' name.
									moDevInfoCommand.CommandText = "INSERT INTO UT_AREA_en(Area_Name,Area_ID,AREA_GID,Area_Parent_Nid,Area_Level) VALUES('" & RemoveQuotes(oReader("name").ToString) & "','" & RemoveQuotes(oReader("name").ToString) & "','" & System.Guid.NewGuid.ToString.ToUpper & "',-1,1)"
									moDevInfoCommand.ExecuteNonQuery()

									moDevInfoCommand.CommandText = "SELECT @@Identity"

									oHash.Add(oReader("id").ToString, moDevInfoCommand.ExecuteScalar.ToString)
								Catch objException As Exception
									ShowMsg(objException.Message, frmMessage.Msg_IconType.Error, frmMessage.Msg_ButtonType.OK, True, Nothing)
								End Try
							End While

							oReader.Close()
						End Using

						oParentlHash = oHash.Clone
						oHash.Clear()

						.CommandText = "SELECT * FROM Region"
						Using oReader As MySqlDataReader = .ExecuteReader
							While oReader.Read
								Try
									' A region's Area_ID is its MySQL id.
									moDevInfoCommand.CommandText = "INSERT INTO UT_AREA_en(Area_Name,Area_ID,Area_Parent_Nid,Area_GID,Area_Level) VALUES('" & RemoveQuotes(oReader("name").ToString) & "','" & RemoveQuotes(oReader("ID").ToString) & "'," & oParentlHash.Item(oReader("continentid").ToString).ToString & ",'" & System.Guid.NewGuid.ToString.ToUpper() & "',2)"
									moDevInfoCommand.ExecuteNonQuery()

									moDevInfoCommand.CommandText = "SELECT @@Identity"

									oHash.Add(oReader("id").ToString, moDevInfoCommand.ExecuteScalar.ToString)
								Catch objException As Exception
									ShowMsg(objException.Message, frmMessage.Msg_IconType.Error, frmMessage.Msg_ButtonType.OK, True, Nothing)
								End Try
							End While

							oReader.Close()
						End Using

						oParentlHash = oHash.Clone
						oHash.Clear()


						.CommandText = "SELECT * FROM Country"
						Using oReader As MySqlDataReader = .ExecuteReader
							While oReader.Read

								Try
									sCountryCode = RemoveQuotes(oReader("Countrycode").ToString)
									sRegionID = oReader("regionid").ToString

									' A country without a code uses its name as Area_ID, and
									' isCountryCodeValid reports whether any country has a NULL
									' code.
									If sCountryCode = "" Then
										sCountryCode = RemoveQuotes(oReader("name").ToString)
									End If

									' A country with an empty regionid is neither inserted nor
									' mapped, so its admin areas find no parent later.
									If Not sRegionID = "" Then
										moDevInfoCommand.CommandText = "INSERT INTO UT_AREA_en(Area_Name,Area_ID,Area_Parent_Nid,Area_GID,Area_Level) VALUES('" & RemoveQuotes(oReader("name").ToString) & "','" & sCountryCode & "'," & oParentlHash.Item(oReader("regionid").ToString).ToString & ",'" & System.Guid.NewGuid.ToString.ToUpper & "',3)"
										moDevInfoCommand.ExecuteNonQuery()

										moDevInfoCommand.CommandText = "SELECT @@Identity"

										oHash.Add(oReader("id").ToString, moDevInfoCommand.ExecuteScalar.ToString)
									End If

								Catch objException As Exception
									ShowMsg(objException.Message, frmMessage.Msg_IconType.Error, frmMessage.Msg_ButtonType.OK, True, Nothing)
								End Try
							End While

							oReader.Close()
						End Using

						oParentlHash = oHash.Clone
						oHash.Clear()

						.CommandText = "SELECT * FROM admin1names"
						Using oReader As MySqlDataReader = .ExecuteReader
							While oReader.Read
								Try
									' Admin levels use pcode as Area_ID. Their errors, including a
									' missing parent, are dropped without a message, unlike those
									' of the three levels above.
									moDevInfoCommand.CommandText = "INSERT INTO UT_AREA_en(Area_Name,Area_ID,Area_Parent_Nid,Area_GID,Area_Level) VALUES('" & RemoveQuotes(oReader("name").ToString) & "','" & RemoveQuotes(oReader("pcode").ToString) & "'," & oParentlHash.Item(oReader("countryid").ToString).ToString & ",'" & System.Guid.NewGuid.ToString.ToUpper & "',4)"
									moDevInfoCommand.ExecuteNonQuery()

									moDevInfoCommand.CommandText = "SELECT @@Identity"

									oHash.Add(oReader("id").ToString, moDevInfoCommand.ExecuteScalar.ToString)
								Catch objException As Exception
								End Try
							End While

							oReader.Close()
						End Using

						oParentlHash = oHash.Clone
						oHash.Clear()

						.CommandText = "SELECT * FROM admin2names"
						Using oReader As MySqlDataReader = .ExecuteReader
							While oReader.Read
								Try
									moDevInfoCommand.CommandText = "INSERT INTO UT_AREA_en(Area_Name,Area_ID,Area_Parent_Nid,Area_GID,Area_Level) VALUES('" & RemoveQuotes(oReader("name").ToString) & "','" & RemoveQuotes(oReader("pcode").ToString) & "'," & oParentlHash.Item(oReader("admin1id").ToString).ToString & ",'" & System.Guid.NewGuid.ToString.ToUpper & "',5)"
									moDevInfoCommand.ExecuteNonQuery()

									moDevInfoCommand.CommandText = "SELECT @@Identity"

									oHash.Add(oReader("id").ToString, moDevInfoCommand.ExecuteScalar.ToString)
								Catch objException As Exception
								End Try
							End While

							oReader.Close()
						End Using

						oParentlHash = oHash.Clone
						oHash.Clear()

						.CommandText = "SELECT * FROM admin3names"
						Using oReader As MySqlDataReader = .ExecuteReader
							While oReader.Read
								Try
									moDevInfoCommand.CommandText = "INSERT INTO UT_AREA_en(Area_Name,Area_ID,Area_Parent_Nid,Area_GID,Area_Level) VALUES('" & RemoveQuotes(oReader("name").ToString) & "','" & RemoveQuotes(oReader("pcode").ToString) & "'," & oParentlHash.Item(oReader("admin2id").ToString).ToString & ",'" & System.Guid.NewGuid.ToString.ToUpper & "',6)"
									moDevInfoCommand.ExecuteNonQuery()

									moDevInfoCommand.CommandText = "SELECT @@Identity"

									oHash.Add(oReader("id").ToString, moDevInfoCommand.ExecuteScalar.ToString)
								Catch objException As Exception
								End Try
							End While

							oReader.Close()
						End Using

						oParentlHash = oHash.Clone
						oHash.Clear()

						.CommandText = "SELECT * FROM admin4names"
						Using oReader As MySqlDataReader = .ExecuteReader
							While oReader.Read
								Try
									moDevInfoCommand.CommandText = "INSERT INTO UT_AREA_en(Area_Name,Area_ID,Area_Parent_Nid,Area_GID,Area_Level) VALUES('" & RemoveQuotes(oReader("name").ToString) & "','" & RemoveQuotes(oReader("pcode").ToString) & "'," & oParentlHash.Item(oReader("admin3id").ToString).ToString & ",'" & System.Guid.NewGuid.ToString.ToUpper & "',7)"
									moDevInfoCommand.ExecuteNonQuery()

									moDevInfoCommand.CommandText = "SELECT @@Identity"

									oHash.Add(oReader("id").ToString, moDevInfoCommand.ExecuteScalar.ToString)
								Catch objException As Exception
								End Try
							End While

							oReader.Close()
						End Using
					End With

					' The inner With has ended, so these statements run on moDevInfoCommand. Level
					' 8 gets a name even though this method inserts no areas at that level.
					.CommandText = "INSERT INTO UT_Area_Level_en (Area_Level,Area_Level_Name) VALUES (1,'Continent')"
					.ExecuteNonQuery()

					.CommandText = "INSERT INTO UT_Area_Level_en (Area_Level,Area_Level_Name) VALUES (2,'Region')"
					.ExecuteNonQuery()

					.CommandText = "INSERT INTO UT_Area_Level_en (Area_Level,Area_Level_Name) VALUES (3,'Country')"
					.ExecuteNonQuery()

					.CommandText = "INSERT INTO UT_Area_Level_en (Area_Level,Area_Level_Name) VALUES (4,'Admin Level 1')"
					.ExecuteNonQuery()

					.CommandText = "INSERT INTO UT_Area_Level_en (Area_Level,Area_Level_Name) VALUES (5,'Admin Level 2')"
					.ExecuteNonQuery()

					.CommandText = "INSERT INTO UT_Area_Level_en (Area_Level,Area_Level_Name) VALUES (6,'Admin Level 3')"
					.ExecuteNonQuery()

					.CommandText = "INSERT INTO UT_Area_Level_en (Area_Level,Area_Level_Name) VALUES (7,'Admin Level 4')"
					.ExecuteNonQuery()

					.CommandText = "INSERT INTO UT_Area_Level_en (Area_Level,Area_Level_Name) VALUES (8,'Place Names')"
					.ExecuteNonQuery()
				End Using
			End With
		End Using

	End Sub

#Region "IDisposable Support"
	Private disposedValue As Boolean = False        ' To detect redundant calls

	' IDisposable
	Protected Overridable Sub Dispose(ByVal disposing As Boolean)
		If Not Me.disposedValue Then
		End If

		Me.disposedValue = True
	End Sub

#End Region

	''' <summary>
	''' Closes both MySQL connections and releases the OLE DB connection, which EndImport or the
	''' next StartImport may already have closed.
	''' </summary>
	Public Sub Dispose() Implements IDisposable.Dispose
		With moNORREDEXConnection
			.Close()
			.Dispose()
		End With
		' After this the instance has no MySQL connections left, so the import methods cannot be
		' used again.
		moNORREDEXConnection = Nothing

		With moNORREDEXConnection2
			.Close()
			.Dispose()
		End With
		moNORREDEXConnection2 = Nothing

		If Not IsNothing(moDevInfoConnection) Then
			moDevInfoConnection.Dispose()
		End If

		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub
End Class
