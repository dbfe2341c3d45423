' Shows the geographic codes from goProcess.GetGeoCode in a grid and, in the DevInfo-to-CRIS
' direction, lets the user start goProcess.UpdateGeoCodes on a background thread. LoadStep binds
' the grid and decides which columns can be edited; in the other direction the whole grid is
' read-only and the update button is disabled. The step needs no input, so ValidateStep always
' passes.
Option Strict On
Option Explicit On

Imports Infragistics.Win.UltraWinGrid

Public Class frmStep4
    Inherits frmBase

#Region "Base Function"

    Public Overrides Function LoadStep() As Boolean

        If goTooltip IsNot Nothing Then goTooltip.Dispose()
        goTooltip = New ToolTip
        goTooltip.SetToolTip(btnUpdate, "Update CRIS GeoCodes")

        grdGeoCodes.DataSource = goProcess.GetGeoCode.DefaultView

        Dim iCtr As Integer
        If goProcess.isDevInfo2CRIS = True Then
            ' The first three columns can be selected but not edited and columns 3 to 6 are
            ' hidden, so the bound view needs at least seven columns; any later columns keep their
            ' default editability.
            With grdGeoCodes.DisplayLayout.Bands(0)
                For iCtr = 0 To 2
                    With .Columns(iCtr)
                        .CellActivation = Activation.ActivateOnly
                        .CellAppearance.BackColor = Drawing.ColorTranslator.FromHtml("#ece9d8")
                    End With
                Next
                For iCtr = 3 To 6
                    With .Columns(iCtr)
                        .Hidden = True
                    End With
                Next
            End With
        Else
            ' Every column is disabled, leaving the grid as a read-only display.
            With grdGeoCodes.DisplayLayout.Bands(0)
                For iCtr = 0 To .Columns.Count - 1
                    With .Columns(iCtr)
                        .CellActivation = Activation.Disabled
                        .CellAppearance.BackColor = Drawing.ColorTranslator.FromHtml("#ece9d8")
                    End With
                Next
            End With
            btnUpdate.Enabled = False
        End If
    End Function

    Public Overrides Function SetStepValue() As Boolean

    End Function

    Public Overrides Function ValidateStep() As Boolean
        Return True
    End Function

    Public Overrides Sub ShowInvalidatedMessage()

    End Sub

#End Region

    Private Sub pnlBottom_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlBottom.Resize
        ' Centres the button; CInt rounds halves to even, so a 401-wide panel and 100-wide button
        ' give 150.5, placed at 150.
        btnUpdate.Left = CInt((pnlBottom.Width - btnUpdate.Width) / 2)
        btnUpdate.Top = CInt((pnlBottom.Height - btnUpdate.Height) / 2)
    End Sub

    Private Sub grdGeoCodes_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles grdGeoCodes.InitializeLayout
        ' Two header lines per column leave room for long captions to wrap.
        e.Layout.Bands(0).ColHeaderLines = 2
    End Sub

    Private Sub btnUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate.Click
        ' Static keeps the last worker across clicks, so a second click aborts an update still
        ' running before it starts a new one.
        Static thThread As Threading.Thread
        If Not IsNothing(thThread) Then
            thThread.Abort()
            thThread = Nothing
        End If

        ' Background status means the update does not keep the process alive once the UI closes.
        thThread = New Threading.Thread(AddressOf goProcess.UpdateGeoCodes)
        ' Make it a background task
        thThread.IsBackground = True
        ' Start the thread proc in another thread
        thThread.Start()

    End Sub

    Public Overrides Function CancelConversion() As Boolean

    End Function

End Class
