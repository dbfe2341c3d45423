CREATE TABLE [{0}] (
  [Area_Map_NId] [int] IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [Area_NId] [int] NULL,
  [Feature_Layer] [bit] NULL,
  [Feature_Type_NId] [int] NULL,
  [Layer_NId] [int] NULL
)
