CREATE TABLE [{0}] (
  [Feature_Type_NId] [int] IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [Level_NId] [int] NULL,
  [Feature_Type] [nvarchar](255) NULL
)
