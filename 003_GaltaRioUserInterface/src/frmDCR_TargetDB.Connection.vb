Option Explicit On 
Imports System.Data
Imports GaltaRio.Lib.DI_LibDAL.Connection
Imports GaltaRio.Lib.DI_LibDAL.Queries
Imports GaltaRio.Lib.DI_LibDAL.Utility
Imports GaltaRio.Lib.DI_LibBAL.UI.ObjectSelectionUI
Imports GaltaRio.Lib.DI_LibDAL.DIQueries
Imports GaltaRio.Lib.DI_LibDAL

Partial Public Class frmDCR_TargetDB
  Inherits RTLForm

#Region "Variable Declarations"

#End Region

  Private Function ConnectDatabase() As Boolean

    Dim ConnectStatus As Boolean = True
    Dim strMdb As String = ""

    ' Nothing is selected, so no file is copied.
    If DI5_SelectionList.diprop_GetSelectedItems = "" Then
      Return False
    End If

    ' mFilePath is joined directly, so it must end with a path separator.
    strMdb = mFilePath + DI5_SelectionList.diprop_GetSelectedItems

    'added extra as  in Original release of dCR for V 4.8, the CopyLang would be from temp copy of orignal mdb
    gsOrgDatabase = strMdb
    gDCR_TempDatabasePath = gsFldrTemp & "/dcr_Temp.tpl"

    Try

      'Delete temp folder Of each DCR session
      Init_DCR_Objects()

      ' The read-only attribute is cleared first so Delete does not fail, and File.Copy without
      ' overwrite would throw while the old file remains.
      If System.IO.File.Exists(gDCR_TempDatabasePath) = True Then
        System.IO.File.SetAttributes(gDCR_TempDatabasePath, IO.FileAttributes.Normal)
        System.IO.File.Delete(gDCR_TempDatabasePath)
        System.IO.File.Copy(strMdb, gDCR_TempDatabasePath)
      Else
        System.IO.File.Copy(strMdb, gDCR_TempDatabasePath)
      End If

    Catch ex As Exception
      AppGeneral.ShowErrorMessage(ex)
      Return False
    End Try

    ChangeDatabase(DE_Module.DBLocation.offline, Trim(gDCR_TempDatabasePath))

    Return ConnectStatus
  End Function

  ''' <summary>
  ''' Checks that a database is currently available
  ''' </summary>
  ''' <returns>True if the database is available</returns>
  ''' <remarks></remarks>
  Private Function isDatabaseAvailable() As Boolean

    ' Database availability can be determined as follows: if we can successfully
    ' get a list of languages and that list contains the current language, then
    ' it must be an available database.

    Dim resultDv As DataView
    Dim rowsCollection() As DataRow
    Dim queryInstance As Queries.QueryBase

    Try
      If Not goUserSelection_DCR.SelectedDbName Is Nothing AndAlso goUserSelection_DCR.DbName.Length > 0 Then

        ' Check if language list can be got
        resultDv = ExecuteMethod_DCR("GetLanguageName", False)

        ' Check if the current language is in the DB
        rowsCollection = resultDv.Table.Select("Language_Name = '" & Replace(gsDBLngName, "'", "''") & "'")
        ' Quotes in the name are doubled so an apostrophe cannot break the filter expression.
        If rowsCollection.Length = 0 Then

          ' Database does not contain the current app language, so initialise
          ' the current language to the defaut DB language
          rowsCollection = resultDv.Table.Select("Language_Default = true")
          ' If no row is marked default, the language settings stay unchanged and the method
          ' still returns True.
          If rowsCollection.Length > 0 Then

            gsDBLngName = CStr(rowsCollection(0).Item("Language_Name"))
            ' The code is stored with a leading underscore, e.g. "en" becomes "_en".
            goUserSelection_DCR.DefaultLanguage = CStr("_" & rowsCollection(0).Item("Language_Code"))

          End If

        Else
          goUserSelection_DCR.DefaultLanguage = "_" & gsAppLngCode

        End If

        Return True

      Else
        Return False

      End If

    Catch ex As Exception
      Call ShowMsg(MessageStrings.Invalid_File_Selection, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
      Return False

    Finally

      queryInstance = Nothing
      ' This runs on every exit path, including the False ones, so the DCR connection is always
      ' disposed and cleared afterwards.
      goDBConnection_DCR.Dispose()
      goDBConnection_DCR = Nothing
      resultDv = Nothing

    End Try

  End Function

End Class
