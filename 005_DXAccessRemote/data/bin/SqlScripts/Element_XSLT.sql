CREATE TABLE [{0}] (
  [Element_XSLT_NId] [int] IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [Element_NId] [int] NULL,
  [Element_Type] [nvarchar](255) NULL,
  [XSLT_NId] [int] NULL
)
