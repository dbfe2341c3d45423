CREATE TABLE [DB_Available_Databases] ([AvlDB_NId] COUNTER PRIMARY KEY, [AvlDB_Name] TEXT(255), [AvlDB_Prefix] TEXT(255), [AvlDB_Default] BIT)
