''' <summary>
''' How a language translation is saved (AppGeneral.gDL_TranslationType): LangName saves the
''' interface strings as a new language file named after the language.
''' </summary>
Public Class DataEntryTranslation
    Public Enum DataEntryTranslationSave
        LangName = 0
    End Enum
End Class
