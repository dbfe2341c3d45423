CREATE TABLE [{0}] (
  [Language_NId] [int] IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [Language_Name] [nvarchar](255) NULL,
  [Language_Code] [nvarchar](255) NULL,
  [Language_Default] [bit] NULL,
  [Language_GlobalLock] [bit] NULL
)
