Imports GaltaRio.UserInterface
Imports DataAdmin2 = GaltaRioUserInterface.Tests.DataAdmin

''' <summary>The Language module (DL_) opened from the Language task box of the main window.</summary>
<Collection("DataAdmin")>
Public Class LanguageJobTests
    Private ReadOnly mo As DataAdmin2
    Private ReadOnly msWork As String

    Public Sub New(ByVal oApp As DataAdmin2)
        mo = oApp
        msWork = mo.AppDir & "/work" & Guid.NewGuid().ToString("N")
        Directory.CreateDirectory(msWork)
        Dim sXml As String = "<?xml version=""1.0""?><!DOCTYPE language [<!ELEMENT language (item*)><!ELEMENT item EMPTY><!ATTLIST item id ID #REQUIRED value CDATA #REQUIRED>]>" & _
            "<language><item id=""ABOUT"" value=""About"" /><item id=""APPLY"" value=""Apply"" /><item id=""AREANAME"" value=""Area Name"" /></language>"
        File.WriteAllText(mo.AppDir & "/Language/DI_Source [en].xml", sXml)
        File.WriteAllText(msWork & "/DI_French [fr].xml", sXml)
        Directory.CreateDirectory(mo.AppDir & "/Templates")
        File.Copy(AppDomain.CurrentDomain.BaseDirectory & "/Templates/Destination_Language.xml", mo.AppDir & "/Templates/Destination_Language.xml", True)
    End Sub

    Private Function Child(ByVal sName As String) As Form
        Return mo.Main.MdiChildren.FirstOrDefault(Function(f) f.Name = sName)
    End Function

    ''' <summary>Language → Open, interface strings: the French file to translate, then the English source.</summary>
    Private Function OpenXmlTranslation() As Form
        DataAdmin2.Invoke(mo.Main, "lnkDL_New_LinkClicked", DataAdmin2.Member(mo.Main, "lnkDL_Open"), Nothing)
        Dim oOpt As Form = Child("frmDL_TranslateOption")
        Dim oCmb As ComboBox = CType(DataAdmin2.Member(oOpt, "cmbFile"), ComboBox)
        oCmb.Items.Add(msWork)
        oCmb.Text = msWork
        Dim oList As Object = DataAdmin2.Member(oOpt, "DI5_SelectionList")
        oList.diprop_Address = msWork
        oList.diprop_SetSelectedItems = "DI_French [fr].xml"
        DataAdmin2.Invoke(oOpt, "uc_DI5_NavigationBar1_DINav_Next_Clicked")
        Dim oSel As Form = Child("frmDL_SelectLanguage")
        DataAdmin2.Member(oSel, "DI5_SelectionList").diprop_SetSelectedItems = "DI_Source [en].xml"
        DataAdmin2.Invoke(oSel, "uc_DI5_NavigationBar1_DINav_Next_Clicked")
        Dim oTo As Form = Child("frmDL_TransferTo")
        If oTo IsNot Nothing Then DataAdmin2.Invoke(oTo, "uc_DI5_NavigationBar1_DINav_Next_Clicked")
        Return Child("frmDL_TranslateLanguage")
    End Function

    Private Sub CloseLanguageTab()
        For Each oPage As TabPage In CType(DataAdmin2.Member(mo.Main, "TabControlMain"), TabControl).TabPages
            If CStr(oPage.Tag) = "DL" Then DataAdmin2.Invoke(mo.Main, "RemoveTabPage", oPage) : Exit For
        Next
        DataAdmin2.Run("AppGeneral2", "SetMainFormText")
    End Sub

    <Fact>
    Public Sub J003_L1_ChoosingTheFileAndTheSourceLanguageShowsBothSideBySide()
        Try
            Dim oTr As Form = OpenXmlTranslation()
            Assert.NotNull(oTr)
            Dim oDt As DataTable = CType(DataAdmin2.Member(oTr, "moDL_UltraGrid").DataSource, DataTable)
            Assert.Equal("SourceString_DI_Source [en]", oDt.Columns(1).ColumnName)
            Assert.Equal("TargetString_DI_French [fr]", oDt.Columns(2).ColumnName)
            Assert.Equal("ABOUT", oDt.Rows(0)(0))
            Assert.Equal("About", oDt.Rows(0)(1))
        Finally
            CloseLanguageTab()
        End Try
    End Sub

    <Fact>
    Public Sub J003_L2_ATranslatedStringIsSavedIntoTheInterfaceLanguageFile()
        Try
            Dim oTr As Form = OpenXmlTranslation()
            CType(DataAdmin2.Member(oTr, "moDL_UltraGrid").DataSource, DataTable).Rows(0)(2) = "A propos"
            DataAdmin2.Invoke(oTr, "write_key_Attribute", False, False, False)
            Dim oXml As New Xml.XmlDocument
            oXml.Load(msWork & "/DI_French [fr].xml")
            Assert.Equal("A propos", oXml.SelectSingleNode("/root/Row[@key='ABOUT']/@value").Value)
            Assert.Equal("Apply", oXml.SelectSingleNode("/root/Row[@key='APPLY']/@value").Value)
        Finally
            CloseLanguageTab()
        End Try
    End Sub

    <Fact>
    Public Sub J003_L6_ReplaceAllChangesEveryTranslatedStringThatHoldsTheText()
        Try
            Dim oTr As Form = OpenXmlTranslation()
            DataAdmin2.Invoke(oTr, "mFrmFindAndReplace_findValue", "Area", FrmDL_FindAndReplace.SearchColumn.TranslatedColumn, True, True, False, False, True, "Zone")
            Dim oDt As DataTable = CType(DataAdmin2.Member(oTr, "moDL_UltraGrid").DataSource, DataTable)
            Dim oRow As DataRow = oDt.Select("[Key Value] = 'AREANAME'")(0)
            Assert.Equal("Zone Name", oRow(2))
            Assert.Equal("Area Name", oRow(1))
        Finally
            CloseLanguageTab()
        End Try
    End Sub

    <Fact>
    Public Sub J003_L3_ANewTranslationGoesToTheTargetLanguageChosenFromTheList()
        Try
            DataAdmin2.Invoke(mo.Main, "lnkDL_New_LinkClicked", DataAdmin2.Member(mo.Main, "lnkDL_New"), Nothing)
            DataAdmin2.Invoke(Child("frmDL_TranslateOption"), "uc_DI5_NavigationBar1_DINav_Next_Clicked")
            Dim oSel As Form = Child("frmDL_SelectLanguage")
            DataAdmin2.Member(oSel, "DI5_SelectionList").diprop_SetSelectedItems = "DI_Source [en].xml"
            DataAdmin2.Invoke(oSel, "uc_DI5_NavigationBar1_DINav_Next_Clicked")
            Dim oTo As Form = Child("frmDL_TransferTo")
            Assert.Contains("French [fr]", CType(DataAdmin2.Member(oTo, "DI5_SelectionList").diprop_HashTableName, Hashtable).Keys.Cast(Of String))
            DataAdmin2.Member(oTo, "DI5_SelectionList").diprop_SetSelectedItems = "French [fr]"
            DataAdmin2.Invoke(oTo, "uc_DI5_NavigationBar1_DINav_Next_Clicked")
            Assert.Equal("French [fr]", DataAdmin2.G("gDL_trglng"))
            Dim oDt As DataTable = CType(DataAdmin2.Member(Child("frmDL_TranslateLanguage"), "moDL_UltraGrid").DataSource, DataTable)
            Assert.Equal("TargetString_French [fr]", oDt.Columns(2).ColumnName)
        Finally
            CloseLanguageTab()
        End Try
    End Sub
End Class
