CREATE TABLE [DB_Available_Databases] (
  [AvlDB_NId] [int] IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [AvlDB_Name] [nvarchar](255) NULL,
  [AvlDB_Prefix] [nvarchar](255) NULL,
  [AvlDB_Default] [bit] NULL
)
