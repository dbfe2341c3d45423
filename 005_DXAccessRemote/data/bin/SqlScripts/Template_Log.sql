CREATE TABLE [{0}] (
  [Template_Log_NId] [int] IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [Template_Log_Date] [datetime] NULL,
  [Template_Log_Text] [ntext] NULL
)
