''' <summary>
''' Wraps each question or section reference in a formula in single quotes and collects the distinct
''' references. A reference is a Q or S in either case plus the digits after it, so "Q12+S3" becomes
''' "'Q12'+'S3'" with IDs "Q12,S3". The IDs come back through the ByRef argument, or are appended to
''' the result after " @@@".
''' </summary>
Public Class PdaFormulaPanel
    Public Function parseFormula(ByVal sFormulaText As String, Optional ByRef sQuestionIDs As String = Nothing) As String

        ' The guard tests the text box rather than sFormulaText; when that is blank the function
        ' returns Nothing.
        If Me.txtFormula.Text.Trim.Length = 0 Then

            Exit Function

        End If

        Dim sFormulaXML As String = sFormulaText
        Dim iLoop As Integer
        Dim sQid As String = ""
        Dim sQNum As String = ""
        Dim [cChar] As Char
        Dim iPos As Integer
        Dim iCharPos As Integer

        Try
            sFormulaXML = sFormulaXML.Replace(Chr(13) & Chr(10), "")
            sFormulaXML = sFormulaXML.Replace(Chr(13) & Chr(10), "")
            sFormulaXML = sFormulaXML.Replace(Chr(13), "")

            For Each [cChar] In sFormulaXML

                ' Any Q or S matches, even one inside a longer word.
                If [cChar].ToString.ToUpper = "Q" Or [cChar].ToString.ToUpper = "S" Then
                    sQNum = ""
                    iPos = iCharPos

                    sFormulaXML = sFormulaXML.Substring(0, iPos) & "'" & sFormulaXML.Substring(iPos)
                    iCharPos += 1

                    For iLoop = iCharPos + 1 To sFormulaXML.Length - 1
                        If sFormulaXML.Chars(iLoop).ToString >= "0" And sFormulaXML.Chars(iLoop).ToString <= "9" Then

                            sQNum += sFormulaXML.Chars(iLoop).ToString

                        Else

                            iPos = iLoop
                            sFormulaXML = sFormulaXML.Substring(0, iPos) & "'" & sFormulaXML.Substring(iPos)
                            iCharPos += 1
                            Exit For

                        End If
                    Next

                    ' The digit scan reached the end, past trailing digits or with nothing after
                    ' the letter, so iLoop equals the length and the closing quote is appended.
                    If iLoop = sFormulaXML.Length Then
                        sFormulaXML &= "'"
                        iCharPos += 1
                    End If

                    ' IDs are stored uppercase and added once, so q5 and Q5 give one entry.
                    If Array.IndexOf(Split(sQid, ","), ([cChar] & sQNum).ToUpper) < 0 Then

                        If sQid.Trim.Length > 0 Then
                            sQid += "," & ([cChar] & sQNum).ToUpper
                        Else
                            sQid = ([cChar] & sQNum).ToUpper
                        End If

                    End If

                End If
                ' For Each walks the original text, so iCharPos must count every visited character
                ' plus each inserted quote to stay on the same character in sFormulaXML.
                iCharPos += 1

            Next

        Catch ex As Exception
            [Global].showErrorMessage(ex)
        End Try

        ' The argument defaults to Nothing, so a caller wanting IDs by argument must pass a
        ' non-Nothing string.
        If IsNothing(sQuestionIDs) = False Then
            sQuestionIDs = sQid
            Return sFormulaXML
        Else

            Return sFormulaXML & " @@@" & sQid

        End If

    End Function
End Class
