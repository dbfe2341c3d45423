' A dialog that shows a topic's intro in the source language beside an editable target-language
' copy, then saves the edited copy. On load it formats both text controls and reads the target
' language code. It then opens the shared source database and query object and fills the source
' and target boxes from their tables. OK builds and runs an update against the target table.
' Closing the form disposes the shared database. The topic nid and table prefix must be set before
' the form loads, because every query uses them.
Option Explicit On 
Option Strict On

Imports System.Xml

Public Class frmDL_TopicIntro

#Region " Variables "

    Private msTopicNid As String     'Topic's nid
    Private sTopicIntroSrc As String
   
    Private msTblPrefix As String   'Table prefix for intro and translated Topic
    Private msTrgLngcode As String  'Target Language Code
    Private moDA_SrcQueries As DI5_DAQuery.Queries

    Private Const ASSISTANT_TOPIC As String = "Assistant_Topic"

#End Region

#Region "Property Methods"

    ''' <summary>
    ''' Must be set before the form is shown; Load passes it to each intro query and OK uses it for
    ''' the update.
    ''' </summary>
    Public WriteOnly Property prp_SetTopicNid() As String
        Set(ByVal Value As String)
            msTopicNid = Value
        End Set
    End Property

    Public WriteOnly Property prp_SetTablePrefix() As String
        Set(ByVal Value As String)
            ' The underscore is appended here, so a prefix of "abc" becomes "abc_" and table names
            ' read "abc_ASSISTANT_TOPIC...".
            msTblPrefix = Value & "_"
        End Set
    End Property

#End Region

#Region " Methods handling Form's events "

    Private Sub frmDL_TopicIntro_Load(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles MyBase.Load

        SetTxtControlFormat()
        ' Must run before ShowTopicIntro. It sets msTrgLngcode, the query object and gDL_SrcDB,
        ' which ShowTopicIntro uses.
        SetDefaultDBObjects()
        ShowTopicIntro()

        ' The same language document supplies the caption and both button tooltips.
        Dim oXMLDoc As XmlDocument = AppGeneral2.GetLanguageFile("")
        Me.Text = AppGeneral2.GetLngStringValue(oXMLDoc, "DXA_INTRO")

        Dim oTT As New ToolTip()
        oTT.SetToolTip(Me.cmdOK, AppGeneral2.GetLngStringValue(oXMLDoc, "OK"))
        oTT.SetToolTip(Me.cmdCancel, AppGeneral2.GetLngStringValue(oXMLDoc, "CANCEL"))

        oXMLDoc = Nothing

    End Sub

    Private Sub frmDL_TopicIntro_FormClosing(ByVal sender As System.Object, _
    ByVal e As System.Windows.Forms.FormClosingEventArgs) _
    Handles MyBase.FormClosing

        ' Releases the database created in SetDefaultDBObjects and clears the shared reference, so
        ' the next load of this form opens a fresh one.
        If Not IsNothing(AppGeneral.gDL_SrcDB) Then
            AppGeneral.gDL_SrcDB.Dispose()
            AppGeneral.gDL_SrcDB = Nothing
        End If
        If Not IsNothing(moDA_SrcQueries) Then
            moDA_SrcQueries = Nothing
        End If

    End Sub

#End Region

#Region " Methods retrieving and setting Topic Intro "

    ' <Method>
    ' ShowTopicIntro
    ' </Method>
    Private Sub ShowTopicIntro()
        Dim moDvReader As DataView = Nothing
        Dim sSQL As String


        'Always get the Source Language version from Assistant_Topic Table
        Try
            ' Only the first returned row is used. If no row is found, the source box keeps its
            ' initial content.
            sSQL = moDA_SrcQueries.GetTopicIntro(msTblPrefix & "ASSISTANT_TOPIC_" & AppGeneral.gDL_srclng, "", msTopicNid)
            moDvReader = AppGeneral.gDL_SrcDB.ExtractDataView(sSQL)
            If moDvReader.Count > 0 Then  'Means intro is available
                ucAssistantSRC.prp_SetValue = moDvReader(0).Item("Topic_Intro").ToString()
            End If

        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)

        Finally
            If Not IsNothing(moDvReader) Then
                moDvReader.Dispose()
                moDvReader = Nothing
            End If
        End Try

        'Determine if a translated version exists
        Try
            ' msTrgLngcode already starts with "_", so prefix "abc_" and code "_fr" give
            ' "abc_ASSISTANT_TOPIC_fr".
            sSQL = moDA_SrcQueries.GetTopicIntro(msTblPrefix & "ASSISTANT_TOPIC" & msTrgLngcode, "", msTopicNid)
            moDvReader = AppGeneral.gDL_SrcDB.ExtractDataView(sSQL)

            ' With no translated row, the target box is seeded with the source text, so the user
            ' edits a copy instead of starting empty.
            If moDvReader.Count > 0 Then  'Means translated version exists
                'Get it!
                ucAssistantTRG.prp_SetValue = moDvReader(0).Item("Topic_Intro").ToString()
            Else
                'Populate with same as source
                ucAssistantTRG.prp_SetValue = ucAssistantSRC.prp_GetValue.ToString
            End If

        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)

        Finally
            If Not IsNothing(moDvReader) Then
                moDvReader.Dispose()
                moDvReader = Nothing
            End If
        End Try
    End Sub


    ' <Method>
    ' SetDefaultDBObjects
    ' </Method>
    Private Sub SetDefaultDBObjects()
        Dim niLngStrPos As Integer
        Dim niFollowArrowPos As Integer

        'Get Target Language Code
        niLngStrPos = InStr(AppGeneral.gDL_trglng, "[")
        ' InStr is 1-based and IndexOf is 0-based. For "French [fr]", InStr gives 8 and IndexOf
        ' gives 10, so Substring(8, 2) yields "fr". The name must contain "[" before "]",
        ' otherwise Substring gets a negative length and throws outside the Try.
        niFollowArrowPos = AppGeneral.gDL_trglng.ToUpper.IndexOf("]")
        msTrgLngcode = "_" & AppGeneral.gDL_trglng.Substring(niLngStrPos, niFollowArrowPos - niLngStrPos)

        Try
            'Init SrcQueries object
            moDA_SrcQueries = New DI5_DAQuery.Queries
            ' The query object gets the same prefix, including the trailing underscore.
            moDA_SrcQueries.TablePrefix = msTblPrefix

            'Init DB Source
            'NB: Default is SQLAnywhere!
            AppGeneral.gDL_SrcDB = New DI5_DB.DataBase(CType(CType(DI5_DB.DBServerType.MsAccess, Integer), Global.DI5_DB.DBServerType), AppGeneral.gDL_newCopiedFile, "<database-password>", "", "")


        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)

        End Try

    End Sub

    Private Sub SetTxtControlFormat()

        'Set source text control's properties
        With ucAssistantSRC
            .prp_ShowButtonBar = False
            .prp_ShowRulerBar = False
            .prp_ShowStatusBar = False
            .prp_ShowMenuStrip = False

            ' The source box is read-only display. Only the target box shows its button bar,
            ' status bar and menu strip for editing.
            .txtCtrl.EditMode = CType(2, TXTextControl.EditMode)
            .txtCtrl.ViewMode = CType(3, TXTextControl.ViewMode)
        End With

        'Set target text control's properties
        With ucAssistantTRG
            .prp_ShowButtonBar = True
            .prp_ShowRulerBar = False
            .prp_ShowStatusBar = True
            .prp_ShowMenuStrip = True

            .txtCtrl.ViewMode = CType(3, TXTextControl.ViewMode)

        End With

    End Sub

#End Region

    Private Sub pnlMain_Resize(ByVal sender As System.Object, _
       ByVal e As System.EventArgs) Handles pnlMain.Resize

        Dim niHgt As Integer
        ' Each half of the panel gets the source pane, less 3 pixels. A 400-pixel panel gives 197.
        niHgt = CInt(Me.pnlMain.Height / 2 - 3)
        Me.pnlSrc.Height = niHgt

    End Sub

#Region " OK Click "

    ' <Method>
    Private Sub cmdOK_Click(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles cmdOK.Click
        Dim sSQL As String

        Try
            'Get SQL to update Translated version
            sSQL = moDA_SrcQueries.UpdateTopicIntro(msTblPrefix & "ASSISTANT_TOPIC" & msTrgLngcode, _
                    AppGeneral2.RemoveQuotes(ucAssistantTRG.prp_GetValue.ToString), "", "", msTopicNid)

            'Execute SQL
            AppGeneral.gDL_SrcDB.ExecuteNonQuery(sSQL)

        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)

        Finally
            ' In Finally, so the form closes even when the update fails, after the error message.
            Me.Close()
        End Try
    End Sub

#End Region

#Region " Cancel Click "

    ' <Method> 
    Private Sub cmdCancel_Click(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles cmdCancel.Click

        Me.Close()

    End Sub


#End Region

End Class
