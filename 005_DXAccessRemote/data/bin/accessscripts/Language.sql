CREATE TABLE [{0}] ([Language_NId] COUNTER PRIMARY KEY, [Language_Name] TEXT(255), [Language_Code] TEXT(255), [Language_Default] BIT, [Language_GlobalLock] BIT)
