''' <summary>
''' Shared registry of wizard forms keyed by name, each paired with its caption. Callers register
''' forms with AddForm, then LoadForms docks each form into the MDI parent, gives it the language
''' document and caption, and chains previous and next names in the dictionary's key enumeration
''' order. ShowForm displays a registered form and records it in CurrentFormName. Adding or removing
''' forms after LoadForms leaves existing links unchanged until LoadForms runs again.
''' </summary>
Public Class WizFormsCollection
    Private Shared DAForms As New Dictionary(Of String, WizFormInfo)
    Friend Shared CurrentFormName As String = String.Empty

#Region " Public Methods "
    Public Shared Sub AddForm(ByVal formName As String, ByVal Caption As String, ByVal form As WizForm)
        Try
            ' Duplicate names are ignored, so the first registration for a name keeps its caption
            ' and form.
            If Not DAForms.ContainsKey(formName) Then
                DAForms.Add(formName, New WizFormInfo(Caption, form))
            End If
        Catch ex As Exception
            DIExcpetion.ThrowException(ex)
        End Try
    End Sub
    Public Shared Sub RemoveForm(ByVal formName As String)
        Try
            ' Removing an unknown name does nothing.
            If DAForms.ContainsKey(formName) Then
                DAForms.Remove(formName)
            End If
        Catch ex As Exception
            DIExcpetion.ThrowException(ex)
        End Try
    End Sub
    Public Shared Sub LoadForms(ByVal xmlLanguageFile As Xml.XmlDocument, ByVal MDIForm As Object)
        Dim previousFormName As String = String.Empty
        Dim nextFormName As String = String.Empty

        Dim formsArray As String(,) = GetFormsNameArray()
        '**
        '** Prepare Forms Selection box for next, previous and jump box
        '**
        Try
            ' Chain for keys A, B, C: A gets previous "" and next B, B gets A and C, C gets B and,
            ' after the loop, next "". With no forms, the loop and the final step are skipped.
            For Each formName As String In DAForms.Keys
                '**
                '** Set forms properties
                '**
                SetWindowFormsProperties(formName, MDIForm)
                '**
                '** Set a reference to the XmlLanguage file
                '**
                DAForms(formName).Form.XmlLanguageFile = xmlLanguageFile
                '**
                '** Set the caption text
                '**
                DAForms(formName).Form.CaptionBarText = DAForms(formName).Caption
                '**
                '** Set the forms in the navigation bar
                '**
                DAForms(formName).Form.JumpBoxDataSource = formsArray
                '**
                '** Set previous form name (if required)
                '**
                DAForms(formName).Form.PreviousFormName = previousFormName
                '**
                '** Set next form name (if required)
                '**
                nextFormName = formName
                If Not String.IsNullOrEmpty(previousFormName) Then
                    DAForms(previousFormName).Form.NextFormName = nextFormName
                End If
                previousFormName = formName
            Next
            If Not String.IsNullOrEmpty(nextFormName) Then
                DAForms(nextFormName).Form.NextFormName = String.Empty
            End If
        Catch ex As Exception
            DIExcpetion.ThrowException(ex)
        End Try
    End Sub
    Public Shared Sub ShowForm(ByVal formName As String)
        ' Unregistered names are ignored, and CurrentFormName keeps its old value.
        If DAForms.ContainsKey(formName) Then
            CurrentFormName = formName
            DAForms(formName).Form.Visible = True
            DAForms(formName).Form.BringToFront()
            DAForms(formName).Form.Show()
        End If
    End Sub
#End Region


#Region " Private Methods "
    Friend Shared Sub SetWindowFormsProperties(ByVal formName As String, ByVal MDIForm As Object)
        Try
            ' A parent that is not a Form fails this cast; the exception goes to
            ' DIExcpetion.ThrowException.
            DAForms(formName).Form.MdiParent = CType(MDIForm, System.Windows.Forms.Form)
            DAForms(formName).Form.Dock = System.Windows.Forms.DockStyle.Fill
            DAForms(formName).Form.FormBorderStyle = Windows.Forms.FormBorderStyle.None
            DAForms(formName).Form.BringToFront()
        Catch ex As Exception
            DIExcpetion.ThrowException(ex)
        End Try
    End Sub
    Private Shared Function GetFormsNameArray() As String(,)
        ' One row per form and two columns (name, caption); with zero forms the upper bound -1
        ' gives an empty array. Rows follow the same key enumeration as LoadForms, so the jump-box
        ' order matches the next/previous chain.
        Dim returnArray As String(,) = New String(DAForms.Count - 1, 1) {}

        Dim x As Integer = 0
        Try
            For Each formName As String In DAForms.Keys
                returnArray(x, 0) = formName
                returnArray(x, 1) = DAForms(formName).Caption
                x += 1
            Next
        Catch ex As Exception
            DIExcpetion.ThrowException(ex)
        End Try

        Return returnArray
    End Function
#End Region
End Class
