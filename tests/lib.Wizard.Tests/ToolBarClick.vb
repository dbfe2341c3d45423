Imports System.Reflection

''' <summary>
''' Clicks a button of the maker's toolbar as the mouse does: a left button press and release sent
''' to the button's window, so that the click moves the focus as a real one would. The parts'
''' tests that click their toolbars link this file.
''' </summary>
Public Module ToolBarClick

    Public Sub ClickToolBar(ByVal oToolBar As DI5_ToolBar.DI5_ToolBar, ByVal iLocation As Integer)
        Dim oWndProc As MethodInfo = GetType(Control).GetMethod("WndProc", BindingFlags.NonPublic Or BindingFlags.Instance)
        For Each oButton As Control In oToolBar.Controls(0).Controls
            If TypeOf oButton Is CheckBox AndAlso CType(oButton.Tag, DI5_ToolBar.clsButton).Location = iLocation Then
                Dim iPoint As New IntPtr((oButton.Height \ 2) << 16 Or (oButton.Width \ 2))
                oWndProc.Invoke(oButton, New Object() {Message.Create(oButton.Handle, &H201, New IntPtr(1), iPoint)})
                oWndProc.Invoke(oButton, New Object() {Message.Create(oButton.Handle, &H202, IntPtr.Zero, iPoint)})
                Application.DoEvents()
                Exit Sub
            End If
        Next
        Throw New ArgumentException("No button at location " & iLocation)
    End Sub
End Module
