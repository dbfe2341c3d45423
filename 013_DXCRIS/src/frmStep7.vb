' Final wizard step, which walks through the conversion's indicators one at a time. LoadStep
' empties the temp folder, binds the indicator, unit, sector and class lists from the Cris2Devinfo
' process, then shows the first indicator. Each next-indicator click copies the combo selections
' onto the current indicator and generates its spreadsheet if sector and class are filled in. It
' then advances to the next indicator. m_CurrentIndicator is the state shared by the display and
' the click handler.
Imports DI5_MessageBox.frmMessage

Public Class frmStep7
    Inherits frmBase

    ''' <summary>
    ''' Kept when NextIndicator returns Nothing, so the last indicator stays on screen.
    ''' </summary>
    Private m_CurrentIndicator As IndicatorInfo

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)

        ' Only Finish and Previous are usable on this step.
        gofrmMain.EnableNextButtons = False
        gofrmMain.EnableFinishButtons = True
        gofrmMain.EnablePreviousButton = True
    End Sub

    Public Overrides Function ValidateStep() As Boolean

        'No Data Validation requiered
        Return True


    End Function

    Public Overrides Function LoadStep() As Boolean


        If goTooltip IsNot Nothing Then goTooltip.Dispose()
        goTooltip = New ToolTip()
        goTooltip.SetToolTip(btnNextInd, "Next Indicator")

        'Delete all directories from temp first
        If IO.Directory.Exists(gsTempPath) Then IO.Directory.Delete(gsTempPath, True)

        ' The recursive delete before this means each load starts with an empty temp folder.
        IO.Directory.CreateDirectory(gsTempPath)

        With CType(goProcess, Cris2Devinfo)


            cmbIndicator.DataSource = .GetIndicators
            cmbIndicator.DisplayMember = "Indicator_Name"
            cmbIndicator.ValueMember = "Indicator_Gid"


            cmbUnit.DataSource = .GetUnits
            cmbUnit.DisplayMember = "Unit_Name"
            cmbUnit.ValueMember = "Unit_Gid"

            cmbSector.DataSource = .GetSectors(True)
            cmbSector.DisplayMember = "IC_Name"
            cmbSector.ValueMember = "IC_Gid"

            ' GetSectors(True) fills the sector list and GetSectors(False) the class list, both
            ' read through the IC_ columns.
            cmbClass.DataSource = .GetSectors(False)
            cmbClass.DisplayMember = "IC_Name"
            cmbClass.ValueMember = "IC_Gid"

            lblIndicators.Text = .TotalIndicators.ToString
            ' Runs after the combos are bound, because it sets their Text to the current
            ' indicator's names.
            SetStepVisually()
        End With

        btnNextInd.Enabled = True

    End Function

    Public Overrides Function SetStepValue() As Boolean

        ' Passes True, unlike the False used when paging through indicators on this form.
        CType(goProcess, Cris2Devinfo).NextIndicator(True)

    End Function

    Public Overrides Sub ShowInvalidatedMessage()

    End Sub

    Public Overrides Function CancelConversion() As Boolean

        If ShowMsg(MessageStrings.Confirm_to_exit, Msg_IconType.Question, Msg_ButtonType.YesNo, True, Nothing) = Msg_Buttons.Yes Then


            Dim oProcess As Cris2Devinfo = CType(goProcess, Cris2Devinfo)
            oProcess.CancelProcess()

        Else
            Return True
        End If

    End Function

    Private Sub SetStepVisually()

        Dim oIndicator As IndicatorInfo

        oIndicator = CType(goProcess, Cris2Devinfo).NextIndicator(False)

        If (Not IsNothing(oIndicator)) Then

            m_CurrentIndicator = oIndicator

        Else

            btnNextInd.Enabled = False
            ' When no indicator was ever returned, the labels, combos and grid are left unchanged.
            If IsNothing(m_CurrentIndicator) Then Exit Sub
        End If

        With m_CurrentIndicator


            lblCurrent.Text = .CurrentIndex.ToString
            lblIndicator.Text = .IndicatorName
            cmbIndicator.Text = .IndicatorName
            cmbUnit.Text = .UnitName

            Try
                grdDataEntry.DataSource = .DataEntry
            Catch ex As Exception

            End Try


        End With

    End Sub

    Private Sub btnNextInd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNextInd.Click

        With m_CurrentIndicator
            .SectorName = cmbSector.Text
            ' Convert.ToString gives an empty string when SelectedValue is Nothing.
            .SectorGID = Convert.ToString(cmbSector.SelectedValue)
            .ClassName = cmbClass.Text
            .ClassGID = Convert.ToString(cmbClass.SelectedValue)
            .IndicatorName = cmbIndicator.Text
            .IndicatorGID = cmbIndicator.SelectedValue.ToString
            .UnitName = cmbUnit.Text
            .UnitGID = cmbUnit.SelectedValue.ToString

            ' If the sector or class is empty, a warning is shown and the same indicator stays
            ' current, so the user can correct it.
            If .ClassName.Length > 0 AndAlso .SectorName.Length > 0 Then
                .GenerateSpreadSheet()
                .Dispose()
            Else
                ShowMsg(MessageStrings.Invalid_Value, Msg_IconType.Warning, Msg_ButtonType.OK, True, Nothing)
                Exit Sub
            End If

        End With

        ' Loads the next indicator, or disables the button when none remain.
        SetStepVisually()

    End Sub
End Class
