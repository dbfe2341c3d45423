CREATE TABLE [{0}] (
  [DB_Log_NId] [int] IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [DB_Log_Date] [datetime] NULL,
  [DB_Log_Text] [ntext] NULL
)
