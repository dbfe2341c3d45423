CREATE TABLE [{0}] ([Level_NId] COUNTER PRIMARY KEY, [Area_Level] LONG, [Area_Level_Name] TEXT(255))
