CREATE TABLE [{0}] ([Unit_NId] COUNTER PRIMARY KEY, [Unit_Name] TEXT(255), [Unit_GId] TEXT(255), [Unit_Global] BIT)
