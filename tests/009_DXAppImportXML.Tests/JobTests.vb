<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
<Assembly: TestCaseOrderer("DX_App_Import_XML.Tests.JobOrder", "009_DXAppImportXML.Tests")>

''' <summary>One test per job of the tool, each through its own steps and handlers.</summary>
Public Class JobTests

    <Fact>
    Public Sub PickFilledForms_CopiesThemToTempAndCalculates()
        ' Two filled forms are picked from a new folder. Next must copy them to the temp folder as
        ' TEMP_PDA_XML_1 and TEMP_PDA_XML_2 without any message. In the second copy, the
        ' calculated Q3 must come out as 14 with type TBN.
        Start()
        Dim sDir As String = NewFolder()
        Dim sSource As String = WriteFilledForm(sDir, "house1.xml")
        WriteFilledForm(sDir, "house2.xml")
        Dim frm As Frm_DX_SelectXML = Step_(Of Frm_DX_SelectXML)(0)
        ' A rule test may have run first and left its pick selected.
        frm.DI5_SelectionList1.diprop_ClearSelectedItems = True
        frm.DI5_SelectionList1.diprop_Address = sDir
        ' Several picks are passed as one string separated by {[~]}, the same separator
        ' gsXMLfilePath uses for the copies.
        frm.DI5_SelectionList1.diprop_SetSelectedItems = "house1.xml{[~]}house2.xml"

        Dim oMessages = WithMessages(Sub() Call_(frm, "uc_DI5_NavigationBar1_DINav_Next_Clicked"))

        Assert.Empty(oMessages)
        Dim sTemp As String = AppGeneral.gsTempFldrPath & "/TEMP_PDA_XML_"
        Assert.Equal(sTemp & "1.xml{[~]}" & sTemp & "2.xml", AppGeneral.gsXMLfilePath)
        Dim ds As New DataSet
        ds.ReadXml(sTemp & "2.xml", XmlReadMode.ReadSchema)
        Dim oCalculated As DataRow = ds.Tables("Question").Select("Key='Q3'")(0)
        Assert.Equal("14", oCalculated("DATA_VALUE"))
        Assert.Equal("TBN", oCalculated("AnsType"))
        ' The picked file itself is left as it was.
        Assert.Contains("CALCULATE", File.ReadAllText(sSource))
    End Sub

    <Fact>
    Public Sub ChooseTemplate_CopiesItAndOpensTheCopyThroughOdbc()
        Start()
        Dim sDir As String = NewFolder()
        File.WriteAllText(Path.Combine(sDir, "survey.tpl"), "template")
        AppGeneral.gsXMLfilePath = WriteFilledForm(NewFolder(), "house1.xml")
        Dim frm As Frm_DX_SelectTemplate = Step_(Of Frm_DX_SelectTemplate)(1)
        ' The step is displayed inside WithMessages, so any message raised while it loads does not
        ' block.
        WithMessages(Sub() AppGeneral.findAndDisplayThisAppForm("Frm_DX_SelectTemplate", Nothing))
        frm.rbnTemplate.Checked = True
        ' The radio handler is raised after rbnTemplate is ticked, switching the step to
        ' templates.
        Call_(frm, "RdDatabase_Click", Nothing, EventArgs.Empty)
        ' The folder picked with btnopen goes first into the data-admin MRU, which refills the combo.
        AppGeneral.SetMRU(AppGeneral.MRU_KEY.MRU_TEMPLATES, sDir, frm.cmbFile, True, False)
        frm.DI5_SelectionList.diprop_SetSelectedItems = "survey.tpl"

        Dim oMessages = WithMessages(Sub() Call_(frm, "DI5_SelectionList1_DoubleClickAVL"))

        ' Choosing a template leaves gbMdbToImport false. The folder becomes mru1 under
        ' mru_templates in pref.xml, and the temp copy has the template's exact contents.
        Assert.False(AppGeneral.gbMdbToImport)
        Assert.Equal(sDir, New DI5_INIFile.DI5_IniFileReader(DataAdmin & "/pref.xml").GetIniValue("mru_templates", "mru1"))
        Assert.Equal(sDir & "/survey.tpl", AppGeneral.gsSelectedDatabasePath)
        Assert.Equal("template", File.ReadAllText(AppGeneral.gsTempDatabasePath))
        ' MS Access's ODBC driver is not on this machine: the copy does not open, and the step says so.
        Assert.Null(AppGeneral.gDBConnection)
        ' The failed open is reported by exactly one message. The separate assert shows the full
        ' connection string, ending with the password.
        Assert.Single(oMessages)
        Assert.Equal("Driver={Microsoft Access Driver (*.mdb)};Dbq=" & AppGeneral.gsTempDatabasePath & ";Uid=Admin;Pwd=pw;",
                     Database.getConnectionString(Database.eDBServerType.MS_ACCESS, AppGeneral.gsTempDatabasePath, "pw"))
    End Sub

    <Fact>
    Public Sub IUSMapping_AMappingThatTheDatabaseRefusesIsShownAndNotListed()
        Start()
        AppGeneral.gDBConnection = ClosedAccessConnection()
        AppGeneral.gQuery = New Query
        Dim frm As Frm_DX_IUSMApping = Step_(Of Frm_DX_IUSMApping)(2)
        WithMessages(Sub() Shown(frm))
        ' The unmatched row's columns are indicator, unit and subgroup. The linking row's Tag, 7,
        ' is the ID the mapping writes.
        frm.lvwUnmatchedIUS.Items.Add(New ListViewItem(New String() {"Children", "", "SG1"})).Selected = True
        frm.lvwLinking.Items.Add(New ListViewItem(New String() {"Children under 5", "Number", "Total"}) With {.Tag = 7}).Selected = True

        Dim oMessages = WithMessages(Sub() Call_(frm, "BtnApply_Click", Nothing, EventArgs.Empty))

        ' The closed database refuses the mapping's update: the step says so and lists nothing.
        Assert.Single(oMessages)
        Assert.Empty(frm.lvwLinkList.Items)
        ' This is the update the mapping sends, built from the unmatched row's three columns and
        ' the Tag value 7.
        Assert.Equal("UPDATE TempIUSUM SET MMapIUSNId = 7 WHERE Indicator_Name = 'Children' AND Unit_Name = '' AND Subgroup_Val = 'SG1'",
                     AppGeneral.gQuery.updateIUSMmap("Children", "", "SG1", "7"))
    End Sub

    <Fact>
    Public Sub AreaMapping_AMappingThatTheDatabaseRefusesIsShownAndNotRecorded()
        Start()
        AppGeneral.gDBConnection = ClosedAccessConnection()
        AppGeneral.gQuery = New Query
        AppGeneral.gMappedAreas = New SortedList
        Dim frm As Frm_DX_AreaMapping = Step_(Of Frm_DX_AreaMapping)(3)
        WithMessages(Sub() Shown(frm))
        ' The area code AFG001 sits in column 1 of the unmatched row. The refused update must keep
        ' it out of gMappedAreas.
        frm.lvwUnmatchedArea.Items.Add(New ListViewItem(New String() {"", "AFG001", ""})).Selected = True
        frm.lvwLinking.Items.Add(New ListViewItem(New String() {"Afghanistan", "AFG", "1"}) With {.Tag = 1}).Selected = True

        Dim oMessages = WithMessages(Sub() Call_(frm, "BtnApply_Click", Nothing, EventArgs.Empty))

        Assert.Single(oMessages)
        Assert.False(AppGeneral.gMappedAreas.Contains("AFG001"))
        Assert.Empty(frm.lvwLinkList.Items)
    End Sub

    <Fact>
    Public Sub Finish_KeepsTheDatabaseWhenTheMergeFails()
        Start()
        AppGeneral.gDBConnection = ClosedAccessConnection()
        AppGeneral.gQuery = New Query
        AppGeneral.gMappedAreas = New SortedList
        Dim sTarget As String = Path.Combine(NewFolder(), "survey.mdb")
        File.WriteAllText(sTarget, "old")
        ' The target holds "old" and the temp database holds "imported". After the merge fails,
        ' the target must still read "old".
        File.WriteAllText(AppGeneral.gsTempDatabasePath, "imported")
        AppGeneral.gsSelectedDatabasePath = sTarget
        AppGeneral.gbMdbToImport = True
        AppGeneral.gsXMLfilePath = WriteFilledForm(NewFolder(), "house1.xml")
        Dim frm As Frm_DX_Finish = Step_(Of Frm_DX_Finish)(4)

        Dim oMessages = WithMessages(Sub() Call_(frm, "uc_DI5_NavigationBar1_DINav_Finish_Clicked"))

        ' The Finish step lists the picked form's path as the first item of its file list.
        Assert.Equal(AppGeneral.gsXMLfilePath, frm.lvwFile.Items(0).Text)
        ' The closed database refuses the merge: the step says so and stays, and the target keeps its data.
        Assert.Single(oMessages)
        Assert.Equal("old", File.ReadAllText(sTarget))
        ' The connection is still set after the failure, so the step can stay open and be retried.
        Assert.NotNull(AppGeneral.gDBConnection)
    End Sub

    <Fact>
    Public Sub Cancel_ConfirmsAndDisposesTheConnection()
        Start()
        AppGeneral.gDBConnection = ClosedAccessConnection()
        AppGeneral.gQuery = New Query
        AppGeneral.gsSelectedDatabasePath = "survey.mdb"

        ' Cancel is answered Yes. Exactly one message, "Confirm to exit", must appear, and then
        ' the connection, the query and the selected path are all cleared.
        Dim oMessages = WithMessages(Sub() Call_(Step_(Of Frm_DX_SelectXML)(0), "uc_DI5_NavigationBar1_DINav_Cancel_Clicked"), "Yes")

        Assert.Equal(New String() {"Confirm to exit"}, oMessages.ToArray())
        Assert.Null(AppGeneral.gDBConnection)
        Assert.Null(AppGeneral.gQuery)
        Assert.Equal("", AppGeneral.gsSelectedDatabasePath)
    End Sub
End Class
