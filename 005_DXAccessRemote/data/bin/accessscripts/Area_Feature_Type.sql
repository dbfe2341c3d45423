CREATE TABLE [{0}] ([Feature_Type_NId] COUNTER PRIMARY KEY, [Level_NId] LONG, [Feature_Type] TEXT(255))
