CREATE TABLE [{0}] ([Template_Log_NId] COUNTER PRIMARY KEY, [Template_Log_Date] DATETIME, [Template_Log_Text] MEMO)
