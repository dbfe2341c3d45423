CREATE TABLE [{0}] (
  [Indicator_NId] [int] IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [Indicator_Name] [nvarchar](255) NULL,
  [Indicator_GId] [nvarchar](255) NULL,
  [Indicator_Info] [ntext] NULL,
  [Indicator_Global] [bit] NULL
)
