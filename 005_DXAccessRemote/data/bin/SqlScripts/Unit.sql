CREATE TABLE [{0}] (
  [Unit_NId] [int] IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [Unit_Name] [nvarchar](255) NULL,
  [Unit_GId] [nvarchar](255) NULL,
  [Unit_Global] [bit] NULL
)
