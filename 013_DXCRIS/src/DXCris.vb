Imports DI5_MessageBox
Imports DI5_SelectionList
Imports DI5_CaptionBar
Imports DI5_DB
Imports DI5_INIFile
Imports Infragistics.Win.UltraWinGrid

''' <summary><strong>Brief Description</strong> <br />
'''     This Class acts as parent class for DevInfo2Cris and Cris2DevInfo
'''     importing classes.
''' </summary>
Friend MustInherit Class DXCris
    Implements IDisposable

#Region " Member Variable Declaration "

    ''' <summary>
    ''' This is appended straight to AppGeneral.gsAppTemplate, hence the leading slash. Though
    ''' named .xml, the file is read and written as an INI file, with a [Sources] Total key and one
    ''' [Source_n] section per source.
    ''' </summary>
    Private Const msSourceFile As String = "/source.xml"
    Protected Const msNAMESPACE As String = "di"
    Protected Const msNAMESPACEEXT As String = ""
    Protected Const msNAMESPACEURI As String = "http://www.devinfo.org/dataexchange/xmlns"

    Protected moConnection As DI5_DB.DataBase

    Protected mbDevInfo2Cris As Boolean
    Protected msDevInfo As String = ""
    Protected msCrisXml As String = ""
    Protected moOrgSources As New Collections.Hashtable
    Protected msSelectedSource As String = ""
    Protected msPrefix As String = ""
    Protected moGeoCodeDT As DataTable

    Protected moSourceNames() As String
    Protected miCurrentStep As Integer


#End Region

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Assigns the values requires to fill up the data sources grid.
    ''' </summary>
    ''' <param name="iStepNumber"></param>
    ''' -----------------------------------------------------------------------------
    Protected Friend MustOverride Function GetFormByIndex(ByVal iStepNumber As Integer) As frmBase

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Assigns the values requires to fill geocode grid.
    ''' </summary>
    ''' <returns></returns>
    ''' -----------------------------------------------------------------------------
    Protected Friend MustOverride Function GetGeoCode() As DataTable

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Updates geocodes in database
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Protected Friend MustOverride Sub UpdateGeoCodes()

    ''' <summary>
    ''' Inserts info into data base, DevInfo 2 Cris and Cris 2 DevInfo
    ''' do a lot more than just convert
    ''' </summary>
    ''' <remarks></remarks>
    Protected Friend MustOverride Sub Convert()

    ''' <version>     1.0.0</version>
    Protected Friend MustOverride Function Finish() As Boolean

#Region " Public Methods and Properties "
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Event handled for notifing the client.
    ''' </summary>
    ''' <param name="sCrntString"></param>
    ''' -----------------------------------------------------------------------------
    Friend Event NotifyClient(ByVal sCrntString As String, ByVal sCrntGroup As String)
    Friend Event ConvertComplete()

    ''' <summary>
    ''' The constructor is protected, so instances come from Load, and each one starts with the
    ''' source list already read from the settings file.
    ''' </summary>
    Protected Sub New()
        GetOrgSources()
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>object intialisations in run time added here</summary>
    ''' -----------------------------------------------------------------------------
    Public Shared Function Load(ByVal Devinf2Cris As Boolean) As DXCris
        ' True gives the DevInfo to CRIS direction, False the reverse.
        If Devinf2Cris Then
            Load = New DevInfo2Cris()
        Else
            Load = New Cris2Devinfo()
        End If
    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Returns Geocodes in database
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public ReadOnly Property GeoCodes() As DataTable
        Get
            Return moGeoCodeDT
        End Get
        
    End Property

    Public Property SelectedSource() As String
        Get
            Return msSelectedSource
        End Get
        Set(ByVal Value As String)
            msSelectedSource = Value
        End Set
    End Property

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Returns list of original sources
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public ReadOnly Property OrgSources() As Collections.Hashtable
        Get
            Return moOrgSources
        End Get
    End Property

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Checks whether is DevInfo database
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Function IsDI5database(ByVal sFileName As String) As Boolean
        ' Returns True only when the prefix query yields a non-null value, whose text is kept as
        ' the table prefix. Any exception disposes the connection and returns False. A null result
        ' returns False with the connection left open.
        Try
            moConnection = New DataBase(DBServerType.MsAccess, sFileName, "<db-password>", "", "")

            Dim sSQL As String
            sSQL = "Select AvlDb_prefix from DB_Available_Databases"
            Dim oPrefix As Object
            oPrefix = moConnection.ExecuteScalar(sSQL)
            If Not IsNothing(oPrefix) Then
                msPrefix = oPrefix.ToString()
                Return True
            End If
        Catch ex As Exception
            If Not IsNothing(moConnection) Then moConnection.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' checks whether direction is DevInfo 2 CRIS
    ''' </summary>
    ''' <version>     1.0.0</version>
    Public ReadOnly Property isDevInfo2CRIS() As Boolean
        Get
            Return mbDevInfo2Cris
        End Get
    End Property

    Public Property DevInfoLocation() As String
        Get
            Return msDevInfo
        End Get
        Set(ByVal Value As String)
            msDevInfo = Value
        End Set
    End Property
    ''' <summary>path of crisxml to be searched and converted</summary>
    ''' <version>     1.0.0</version>    
    Public Property CrisXMLLocation() As String
        Get
            Return msCrisXml
        End Get
        Set(ByVal Value As String)
            msCrisXml = Value
        End Set
    End Property

    Public Property SourceNames() As String()
        Get
            Return moSourceNames
        End Get
        Set(ByVal Value As String())
            moSourceNames = Value
        End Set
    End Property

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Current step
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public ReadOnly Property CurrentStep() As Integer
        Get
            Return miCurrentStep
        End Get
    End Property

#End Region

#Region " Private Methods "
#End Region

#Region " Protected Methods "

    ''' <summary>
    ''' Derived classes cannot raise an event declared in a base class, so they report progress
    ''' through this method.
    ''' </summary>
    Protected Sub ClientUpdate(ByVal sCrntString As String, ByVal sCrntGroup As String)
        RaiseEvent NotifyClient(sCrntString, sCrntGroup)
    End Sub

#End Region

    ''' <summary>
    ''' For the same reason as ClientUpdate, this lets derived classes raise ConvertComplete.
    ''' </summary>
    Protected Sub ConversionComplete()
        RaiseEvent ConvertComplete()
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Returns sources.xml values
    ''' </summary>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------
    Private Sub GetOrgSources()
        ' Cleared first so each reload replaces the list instead of appending to it.
        moOrgSources.Clear()
        moSourceNames = Nothing

        Dim oIniWrite As New DI5_IniFileReader(AppGeneral.gsAppTemplate & msSourceFile)
        With oIniWrite
            ' A missing or non-numeric Total reads as 0, so no source is loaded, SourceNames stays
            ' Nothing and SelectedSource keeps its earlier value.
            Dim iCount As Integer = CInt(Val(.GetIniValue("Sources", "Total")))
            For iCntr As Integer = 1 To iCount
                ' The first source in the file becomes the default selection.
                If iCntr = 1 Then msSelectedSource = .GetIniValue("Source_" & iCntr, "Name")
                If IsNothing(moSourceNames) Then
                    ReDim moSourceNames(0)
                Else
                    ReDim Preserve moSourceNames(UBound(moSourceNames) + 1)
                End If
                ' SourceNames holds upper-cased names while the OrgSources keys keep the file's
                ' case, so lookups in the two need different casing.
                moSourceNames(UBound(moSourceNames)) = .GetIniValue("Source_" & iCntr, "Name").ToUpper()
                ' Hashtable.Add throws on a name already added, so two sources with the same name
                ' make loading fail.
                moOrgSources.Add(.GetIniValue("Source_" & iCntr, "Name"), .GetIniValue("Source_" & iCntr, "ID"))
            Next
        End With
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Sets original sources in sources.xml
    ''' </summary>
    ''' <param name="sName"></param>
    ''' <param name="sGID"></param>
    ''' -----------------------------------------------------------------------------
    Public Sub SetOrgSources(ByVal sName As String, ByVal sGID As String)

        Dim oIniWrite As New DI5_IniFileReader(AppGeneral.gsAppTemplate & msSourceFile)
        Dim iCount As Integer
        With oIniWrite
            ' The new source takes the next number: with Total = 3 it is written as Source_4 and
            ' Total becomes 4. A name already in the file will make the reload below throw.
            iCount = CInt(Val(.GetIniValue("Sources", "Total"))) + 1
            .SetIniValue("Sources", "Total", iCount.ToString)
            .SetIniValue("Source_" & iCount, "ID", sGID)
            .SetIniValue("Source_" & iCount, "Name", sName)
            ' Saved back over the same file it was read from.
            .OutputFilename = AppGeneral.gsAppTemplate & msSourceFile
            .Save()
        End With
        ' Reloaded so OrgSources, SourceNames and SelectedSource match the saved file.
        GetOrgSources()
    End Sub
    ''' <summary>
    ''' Overridable so derived classes can release their own resources; the connection opened by
    ''' IsDI5database is released here.
    ''' </summary>
    Public Overridable Sub Dispose() Implements System.IDisposable.Dispose
        If Not IsNothing(moGeoCodeDT) Then moGeoCodeDT.Dispose()
        If Not IsNothing(moConnection) Then moConnection.Dispose()
    End Sub

End Class
