' Writes an HTML summary of an export run to a file named with the current date and time, then
' opens that file with the shell. The log shows the source database or template, the destination
' folder, one list item per exported workbook and per extra spreadsheet code, then the date, start
' time and end time. The file also reads the first recent-template entry from pref.xml and
' declares a private enum of seven numbered categories.
Imports System.IO
Imports System.Data.OleDb
Imports System.Xml
Imports Microsoft.VisualBasic.FileSystem

Partial Public Class frmEXP_Process
    Inherits RTLForm

#Region "CreateLog"

    Private Sub CreateLog()
        Dim sOtherFile As String = ""
        Dim i As Integer
        Dim output As StreamWriter

        Dim strFolderPath As String

        ' If neither folder exists, strFolderPath stays unset and the concatenation below treats
        ' it as empty, leaving a bare file name.
        If Directory.Exists(AppGeneral.gsFldrDefSpreadsheets) Then
            strFolderPath = AppGeneral.gsFldrDefSpreadsheets
        ElseIf Directory.Exists("C:\GaltaRio") Then
            strFolderPath = "C:\GaltaRio\"
        End If

        ' The time token is the second space-separated part of Now.ToString, so it depends on the
        ' culture format. A token such as 10:15:30 becomes 10.15.30 because colons are not allowed
        ' in Windows file names.
        strFolderPath = strFolderPath & "Log_Export -" & Date.Today.ToLongDateString & "-" & Replace(System.DateTime.Now.ToString.Split(" ")(1), ":", ".") & ".html"

        i = 0
        If System.IO.File.Exists(strFolderPath) Then
            System.IO.File.Delete(strFolderPath)
        End If

        Dim FontHeader As String = "<font style=""FONT-FAMILY:" & gsAppFontName & ">"

        output = New StreamWriter(strFolderPath, False, System.Text.Encoding.UTF8) 'open a file
        Dim sDir As String = "ltr"
        If gbRTL Then sDir = "rtl"
        output.Write("<HTML dir='" & sDir & "'><HEAD><TITLE> Log </TITLE></BR>")
        output.Write("<Font face='Arial'>")
        output.Write("<a name='Top'></a>")
        output.Write("<H1>Database Administration Log </H1></Head><BR>")
        output.Write("<Body><B>Module</B>" & " : Export <br>")

        ' The comparison is lower-cased, so .MDB also counts as a database. Any other extension is
        ' labelled a template.
        If Path.GetExtension(gsExp_Filename).ToLower = ".mdb" Then
            output.Write("<B>Source Database</B>" & " : " & goDBConnection_EXP.UserSelections.DbName & "<br>")
        Else
            output.Write("<B>Source Template</B>" & " : " & goDBConnection_EXP.UserSelections.DbName & "<br>")
        End If

        output.Write("<B>Destination Folder</B>" & " : " & txtFolderLocation.Text & "<br>")
        Dim bFileListed As Boolean = False
        Dim arrTemp As String()
        ' msExcelFiles holds full paths joined by {[~]}. Empty pieces, such as one after a
        ' trailing separator, are skipped, and only the file name is shown.
        arrTemp = Split(msExcelFiles, "{[~]}")
        For i = 0 To arrTemp.Length - 1
            If arrTemp(i).Length > 0 Then
                output.Write("<Li>" & Path.GetFileName(arrTemp(i)) & "<br>")
                bFileListed = True
            End If
        Next i

        If gsExp_OtherSpreadsheets.Length > 0 Then
            Dim sOtherFiles As String() = gsExp_OtherSpreadsheets.Split(",")
            Dim sWXLNName As String
            ' The codes come from a comma-separated list. A code that matches no case still writes
            ' an empty list item and still counts as listed.
            For Each sOtherFile In sOtherFiles
                bFileListed = True
                sWXLNName = ""
                Select Case sOtherFile
                    Case "IND"
                        sWXLNName = "Indicator.xls"
                    Case "AREA"
                        sWXLNName = "Area.xls"
                    Case "GL"
                        sWXLNName = "Goal.xls"
                    Case "CF"
                        sWXLNName = "CF.xls"
                    Case "INST"
                        sWXLNName = "Institution.xls"
                    Case "TH"
                        sWXLNName = "Theme.xls"
                    Case "CONV"
                        sWXLNName = "Convention.xls"
                    Case "SECT"
                        sWXLNName = "Sector.xls"
                End Select

                output.Write("<li>" & sWXLNName & "<br>")
            Next
        End If

        If bFileListed = False Then
            output.Write("<li>" & " Records not found" & " <br>")
        End If

        output.Write("<br><br><br><B>Date</B> : " & (Date.Today) & "<br>")
        output.Write("<B>Start Time</B>" & " : " & gsEXP_StartTime & "<BR>")
        ' This takes the same culture-dependent time token as the file name, read again at this
        ' moment.
        output.Write("<B>End Time</B>" & " : " & System.DateTime.Now.ToString.Split(" ")(1) & "<BR>")
        output.Write("</ol></Body></HTML>")
        output.Close()

        ' Starting the .html path opens it in the default viewer. A failure is shown to the user
        ' rather than thrown, and the written log stays on disk.
        Try
            Dim psi As New System.Diagnostics.ProcessStartInfo(strFolderPath)
            psi.WindowStyle = ProcessWindowStyle.Normal
            Dim p As System.Diagnostics.Process
            p = System.Diagnostics.Process.Start(psi)
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Returns the mru1 value from the mru_templates section of pref.xml in the application folder.
    ''' </summary>
    Private Function getFirstMRUElement() As String

        Dim s As String = ""
        Dim oReader As New DI5_INIFile.DI5_IniFileReader(gsAppPath & "/pref.xml")
        With oReader
            s = .GetIniValue("mru_templates", "mru1")
        End With
        oReader = Nothing

        Return s

    End Function

#End Region

    ''' <summary>
    ''' The explicit values 0 to 6 fix each member's integer.
    ''' </summary>
    Private Enum ICType As Integer
        Sector = 0
        Goal = 1
        CF = 2
        Theme = 3
        Source = 4
        Institution = 5
        Convention = 6
    End Enum

End Class
