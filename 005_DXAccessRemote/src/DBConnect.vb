' Defines an abstract base for database connections: it stores connection settings and upload
' options in protected fields, exposes them through plain get/set properties, and declares the
' table, schema, connection and prefix operations that each concrete subclass must implement. A
' caller obtains an instance through the shared CreateObject factory by passing a ServerType, sets
' properties such as ServerName, DatabaseName, UserName, password and Port, then calls the
' subclass operations. The class also carries the standard Dispose pattern, though the base has
' nothing of its own to release.
Imports System.IO

Public MustInherit Class dbConnect
    Implements IDisposable
    ''' <summary>
    ''' Guard flag for Dispose(Boolean); once set to True, the disposing branch is skipped on any
    ''' later call.
    ''' </summary>
    Private disposedValue As Boolean = False        ' To detect redundant calls
    ' Variables for configuration section in .ini file
    Protected moServerType As ServerType
    Protected msConnectionString As String = ""
    Protected mbNewUpload As Boolean        'Added 27 Oct 2006
    Protected msServerName As String = ""   'Server name parameter
    Protected msDatabaseName As String = "" 'Database name=initial catalog
    Protected msUID As String = ""          'User id
    Protected msPWD As String = ""          'Password
    Protected msConnectionName As String = ""   'Ini file still retains the setting
    Protected miPort As Integer = 0         'Backend DBMS port number, 0=no-port specified
    Protected msPrefix As String = ""  'this normally concat from company name + company id
    Protected moParent As exApplication     'To refer back to the parent module
    ''' <summary>
    ''' Stays at 30000 unless BulkCount is assigned; the base class only stores this value and never
    ''' reads it itself.
    ''' </summary>
    Protected miBulkCount As Integer = 30000
    ''' <summary>
    ''' Holds Nothing until UpdateTable is set, so readers of UpdateTable must handle a null array.
    ''' </summary>
    Protected marrUpdateTable() As String   'Added 06 Mar 2008
    ''' <summary>
    ''' Created together with the object, so subclasses can add entries without first checking for
    ''' Nothing.
    ''' </summary>
    Protected marrErrors As New ArrayList     'Added 21 Mar 2008
    ''' <summary>
    ''' Nothing in the base class assigns this, so it stays False unless a subclass sets it; isReady
    ''' is left for subclasses to define.
    ''' </summary>
    Protected mbReady As Boolean            'Added 09 Apr 2008

    MustOverride ReadOnly Property Languages() As String()
    MustOverride ReadOnly Property isReady() As Boolean
    MustOverride Function GetDatasetName() As String
    MustOverride Sub Transform()
    MustOverride Sub GenerateNewPrefix()
    MustOverride Function ValidateData(ByVal oReader As IDataReader, ByVal sTableName As String) As Boolean
    MustOverride Function CreateTable(ByVal sTableName As String) As String
    MustOverride Function GetTableRecords(ByVal sTableName As String) As IDataReader
    MustOverride Function GetTableRecordsByAdapter(ByVal sTableName As String) As IDataAdapter
    MustOverride Function GetTableData(ByVal sTableName As String) As IDataReader
    MustOverride Function GetPrimaryKeyColumn(ByVal sTableName As String) As String()
    MustOverride Function GetColumns(ByVal sTableName As String, ByVal bOnlyColumnName As Boolean) As String()
    MustOverride Function ShowConnectionUI(ByVal oForm As frmBase) As String
    MustOverride Function TestConnection(ByVal sConnectionString As String, Optional ByVal bSource As Boolean = False) As Boolean
    'get s and set for nonserver-related parameters
    ' will call upon SetConnection for server related params in SetConnection but
    ' uses local setting/ properties in GetConnection
    MustOverride Sub SetConnection(ByVal sConnectionName As String, ByVal sDBName As String, Optional ByVal sServerName As String = "", Optional ByVal sUserName As String = "", Optional ByVal sPassword As String = "", Optional ByVal iPort As Integer = 0)
    MustOverride Function GetListObjects() As Object
    MustOverride Function GetDatasetINDB() As DataTable
    MustOverride Function GetPrefix() As String
    ''' <summary>
    ''' Overloads the parameterless GetPrefix so a subclass can also work out a prefix for a named
    ''' database rather than only the current one.
    ''' </summary>
    MustOverride Function GetPrefix(ByVal sDBName As String) As String
    MustOverride Function UserTables() As DataTable
    MustOverride Function GetTotalRecords(ByVal sTablename As String) As Integer
    MustOverride Function GetErrorFile() As String
#Region " Properties "
    Public Property BulkCount() As Integer
        Get
            Return miBulkCount
        End Get
        Set(ByVal value As Integer)
            miBulkCount = value
        End Set
    End Property
    ''' <summary>
    ''' Get returns the stored array reference itself, not a copy, so a caller that changes its
    ''' elements also changes what the subclass sees.
    ''' </summary>
    Public Property UpdateTable() As String()
        Get
            Return marrUpdateTable
        End Get
        Set(ByVal value As String())
            marrUpdateTable = value
        End Set
    End Property
    Public Property NewUpload() As Boolean
        Get
            Return mbNewUpload
        End Get
        Set(ByVal Value As Boolean)
            mbNewUpload = Value
        End Set
    End Property
    Public Property Parent() As exApplication
        Get
            Return moParent
        End Get
        Set(ByVal Value As exApplication)
            moParent = Value
        End Set
    End Property
    Public Property Prefix() As String
        Get
            Return msPrefix
        End Get
        Set(ByVal Value As String)
            msPrefix = Value
        End Set
    End Property
    Public Property ServerType() As ServerType
        Get
            Return moServerType
        End Get
        Set(ByVal Value As ServerType)
            moServerType = Value
        End Set
    End Property
    Public Property ServerName() As String
        Get
            Return msServerName
        End Get
        Set(ByVal Value As String)
            msServerName = Value
        End Set
    End Property
    Public Property DatabaseName() As String
        Get
            Return msDatabaseName
        End Get
        Set(ByVal Value As String)
            msDatabaseName = Value
        End Set
    End Property
    Public Property UserName() As String
        Get
            Return msUID
        End Get
        Set(ByVal Value As String)
            msUID = Value
        End Set
    End Property
    ''' <summary>
    ''' Backs onto msPWD as an ordinary string with no transformation in either direction.
    ''' </summary>
    Public Property password() As String
        Get
            Return msPWD
        End Get
        Set(ByVal Value As String)
            msPWD = Value
        End Set
    End Property
    Public Property ConnectionName() As String
        Get
            Return msConnectionName
        End Get
        Set(ByVal Value As String)
            msConnectionName = Value
        End Set
    End Property
    Public Property Port() As Integer
        Get
            Return miPort
        End Get
        Set(ByVal Value As Integer)
            miPort = Value
        End Set
    End Property
#End Region


    '*User defined
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        ' Any cleanup only runs on the first call; the disposing branch is where managed resources
        ' would be released.
        If Not Me.disposedValue Then
            If disposing Then
            End If
        End If
        ' Set after the check on every call, so a second Dispose finds the flag already True and
        ' does nothing further.
        Me.disposedValue = True
    End Sub
    ''' <summary>
    ''' Runs cleanup with disposing set to True and then removes the object from finalization,
    ''' because the resources have already been released here.
    ''' </summary>
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#Region "Creator"
    ''' <summary>
    ''' Creates instance of this class
    ''' </summary>
    Public Overloads Shared Function CreateObject(ByVal eServerType As ServerType) As dbConnect
        ' Starts as Nothing so that a ServerType matching none of the three Case branches comes
        ' back as Nothing rather than raising an error.
        Dim oSQLServer As dbConnect = Nothing
        ' Maps each supported ServerType to its concrete subclass; for example, ServerType.MY_SQL
        ' produces a new dbMySQLServer typed as dbConnect.
        Select Case eServerType
            Case ServerType.ACCESS
                oSQLServer = New dbAccess
            Case ServerType.Microsoft_SQL_Server
                oSQLServer = New dbSQLServer
            Case ServerType.MY_SQL
                oSQLServer = New dbMySQLServer
        End Select
        ' Callers must check for Nothing before use, since any unlisted ServerType value skips
        ' every Case and reaches this line unchanged.
        Return oSQLServer
    End Function
#End Region
End Class
