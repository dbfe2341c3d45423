''' <summary>
''' The answer-type rules of the question dialog: which questions a calculated formula may name
''' (Rules.IsValidAnswerTypeForCalculateType) and which an aggregate counts.
''' </summary>
Module Rules

    ''' <summary>Question types a formula may name: all but option texts, aggregates and grids.</summary>
    Public Function IsValidAnswerTypeForCalculateType(ByVal sAnsType As String) As Boolean
        Select Case sAnsType.ToUpper
            Case AnswerTypes.TEXTBOX, AnswerTypes.NUMERIC_TEXTBOX, AnswerTypes.CHECKBOX, AnswerTypes.SPECIAL_COMBOBOX, _
                    AnswerTypes.SPEICAL_RADIOBUTTON, AnswerTypes.CALCULATE
                Return True
        End Select
        Return False
    End Function

    ''' <summary>Question types whose answers COUNT and PERCENT count: the option types.</summary>
    Public Function IsValidAnwerTypeForAggregateType(ByVal sAnsType As String) As Boolean
        Select Case sAnsType.ToUpper
            Case AnswerTypes.CHECKBOX, AnswerTypes.COMBOBOX, AnswerTypes.RADIOBUTTON, AnswerTypes.SPECIAL_COMBOBOX, AnswerTypes.SPEICAL_RADIOBUTTON
                Return True
        End Select
        Return False
    End Function
End Module
