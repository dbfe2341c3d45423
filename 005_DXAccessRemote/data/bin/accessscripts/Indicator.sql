CREATE TABLE [{0}] ([Indicator_NId] COUNTER PRIMARY KEY, [Indicator_Name] TEXT(255), [Indicator_GId] TEXT(255), [Indicator_Info] MEMO, [Indicator_Global] BIT)
