CREATE TABLE [{0}] (
  [Area_NId] [int] IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [Area_Parent_NId] [int] NULL,
  [Area_ID] [nvarchar](255) NULL,
  [Area_Name] [nvarchar](255) NULL,
  [Area_GId] [nvarchar](255) NULL,
  [Area_Level] [int] NULL,
  [Area_Map] [nvarchar](255) NULL,
  [Area_Block] [ntext] NULL,
  [Area_Global] [bit] NULL
)
