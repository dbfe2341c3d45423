CREATE TABLE [{0}] (
  [Metadata_NId] [int] IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [Layer_NId] [int] NULL,
  [Metadata_Text] [ntext] NULL,
  [Layer_Name] [nvarchar](255) NULL
)
