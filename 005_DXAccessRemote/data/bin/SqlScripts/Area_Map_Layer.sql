CREATE TABLE [{0}] (
  [Layer_NId] [int] IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [Layer_Size] [nvarchar](255) NULL,
  [Layer_Shp] [image] NULL,
  [Layer_Shx] [image] NULL,
  [Layer_Dbf] [image] NULL,
  [Layer_Type] [int] NULL,
  [Start_Date] [datetime] NULL,
  [End_Date] [datetime] NULL
)
