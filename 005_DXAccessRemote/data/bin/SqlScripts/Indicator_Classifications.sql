CREATE TABLE [{0}] (
  [IC_NId] [int] IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [IC_Parent_NId] [int] NULL,
  [IC_GId] [nvarchar](255) NULL,
  [IC_Name] [nvarchar](255) NULL,
  [IC_Global] [bit] NULL,
  [IC_Info] [ntext] NULL,
  [IC_Type] [nvarchar](255) NULL
)
