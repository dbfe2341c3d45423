CREATE TABLE [{0}] (
  [Level_NId] [int] IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [Area_Level] [int] NULL,
  [Area_Level_Name] [nvarchar](255) NULL
)
