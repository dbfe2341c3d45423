Partial Public Class Queries
    ' The notes tables of a dataset, made on demand: Notes_<lng> (one note on data, by a profile,
    ' of a classification), Notes_Classification_<lng>, Notes_Profile and Notes_Data (which data
    ' value a note is about). sPrefix is the table prefix with its underscore; iServerType is the
    ' DI5_DB.DBServerType code of an online database (0 SQL Server, 2 Oracle, 3 MySQL, 4 SQL
    ' Server Express, 5 Sybase), and offline (bOnline False) the database is MS Access.

    Private Shared Function AutoKey(ByVal bOnline As Boolean, ByVal iServerType As Integer) As String
        ' Offline MS Access gets COUNTER. Codes 3 and 2 get their own identity syntax. Every other
        ' code (0, 4, 5 and any unknown value) falls through to the SQL Server IDENTITY(1,1) form.
        If Not bOnline Then Return "COUNTER PRIMARY KEY"
        Select Case iServerType
            Case 3 : Return "INT NOT NULL AUTO_INCREMENT PRIMARY KEY"
            Case 2 : Return "NUMBER GENERATED AS IDENTITY PRIMARY KEY"
            Case Else : Return "INT IDENTITY(1,1) PRIMARY KEY"
        End Select
    End Function

    ''' <summary>
    ''' Lengths above 255 switch to an unbounded text type. For example, the 1000 passed by
    ''' CreateNotes gives MEMO offline, LONGTEXT for 3, CLOB for 2 and NTEXT otherwise. A length of
    ''' 255 or less stays a sized string.
    ''' </summary>
    Private Shared Function TextType(ByVal bOnline As Boolean, ByVal iServerType As Integer, ByVal iLength As Integer) As String
        If iLength > 255 Then
            If Not bOnline Then Return "MEMO"
            Select Case iServerType
                Case 3 : Return "LONGTEXT"
                Case 2 : Return "CLOB"
                Case Else : Return "NTEXT"
            End Select
        End If
        ' Only Oracle online uses VARCHAR2. MS Access and every other server get VARCHAR(n), e.g.
        ' VARCHAR(255).
        If bOnline AndAlso iServerType = 2 Then Return "VARCHAR2(" & iLength & ")"
        Return "VARCHAR(" & iLength & ")"
    End Function

    ''' <summary>
    ''' Only Oracle online gets DATE. MS Access and all other servers share DATETIME.
    ''' </summary>
    Private Shared Function DateType(ByVal bOnline As Boolean, ByVal iServerType As Integer) As String
        If bOnline AndAlso iServerType = 2 Then Return "DATE"
        Return "DATETIME"
    End Function

    ''' <summary>
    ''' This is the column type for image bytes, used by CreateIconsTbl for Element_Icon. MS Access
    ''' gets LONGBINARY, and unknown server codes fall back to IMAGE.
    ''' </summary>
    Private Shared Function BinaryType(ByVal bOnline As Boolean, ByVal iServerType As Integer) As String
        If Not bOnline Then Return "LONGBINARY"
        Select Case iServerType
            Case 3 : Return "LONGBLOB"
            Case 2 : Return "BLOB"
            Case Else : Return "IMAGE"
        End Select
    End Function

    ''' <summary>
    ''' Booleans have no common type, so each engine gets its own: YESNO offline, TINYINT(1) or
    ''' NUMBER(1) as 0/1 flags, and BIT otherwise.
    ''' </summary>
    Private Shared Function FlagType(ByVal bOnline As Boolean, ByVal iServerType As Integer) As String
        If Not bOnline Then Return "YESNO"
        Select Case iServerType
            Case 3 : Return "TINYINT(1)"
            Case 2 : Return "NUMBER(1)"
            Case Else : Return "BIT"
        End Select
    End Function

    ''' <summary>
    ''' The table name is plain concatenation of sPrefix, "Notes_" and sLanguage, with no quoting.
    ''' Profile_NId and Classification_NId are bare INT columns without foreign-key constraints.
    ''' </summary>
    Public Function CreateNotes(ByVal bOnline As Boolean, ByVal sPrefix As String, ByVal sLanguage As String, ByVal iServerType As Integer) As String
        Return "CREATE TABLE " & sPrefix & "Notes_" & sLanguage & " (Notes_NId " & AutoKey(bOnline, iServerType) & _
               ", Profile_NId INT, Classification_NId INT, Notes " & TextType(bOnline, iServerType, 1000) & _
               ", Notes_DateTime " & DateType(bOnline, iServerType) & ", Notes_Approved " & FlagType(bOnline, iServerType) & ")"
    End Function

    ''' <summary>
    ''' The name is 255 characters long, so it stays a sized string type on every engine.
    ''' </summary>
    Public Function CreateClassification(ByVal bOnline As Boolean, ByVal sPrefix As String, ByVal sLanguage As String, ByVal iServerType As Integer) As String
        Return "CREATE TABLE " & sPrefix & "Notes_Classification_" & sLanguage & " (Classification_NId " & AutoKey(bOnline, iServerType) & _
               ", Classification_Name " & TextType(bOnline, iServerType, 255) & ")"
    End Function

    ''' <summary>
    ''' The table name has no language part, unlike the notes and classification tables, so
    ''' sLanguage does not change the result. All five text columns are 255 long.
    ''' </summary>
    Public Function CreateProfile(ByVal bOnline As Boolean, ByVal sPrefix As String, ByVal sLanguage As String, ByVal iServerType As Integer) As String
        Return "CREATE TABLE " & sPrefix & "Notes_Profile (Profile_NId " & AutoKey(bOnline, iServerType) & _
               ", Profile_Name " & TextType(bOnline, iServerType, 255) & ", Profile_EMail " & TextType(bOnline, iServerType, 255) & _
               ", Profile_Country " & TextType(bOnline, iServerType, 255) & ", Profile_Org " & TextType(bOnline, iServerType, 255) & _
               ", Profile_Org_Type " & TextType(bOnline, iServerType, 255) & ")"
    End Function

    ''' <summary>
    ''' Each row links one note to one data value. Nothing in the table keeps a note from being on
    ''' several values.
    ''' </summary>
    Public Function CreateNotesData(ByVal bOnline As Boolean, ByVal sPrefix As String, ByVal sLanguage As String, ByVal iServerType As Integer) As String
        Return "CREATE TABLE " & sPrefix & "Notes_Data (Notes_Data_NId " & AutoKey(bOnline, iServerType) & ", Notes_NId INT, Data_NId INT)"
    End Function
End Class
