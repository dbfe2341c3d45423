CREATE TABLE [{0}] (
  [FootNote_NId] [int] IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [FootNote] [ntext] NULL,
  [FootNote_GId] [nvarchar](255) NULL
)
