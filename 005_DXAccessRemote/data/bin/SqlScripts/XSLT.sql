CREATE TABLE [{0}] (
  [XSLT_NId] [int] IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [XSLT_Text] [ntext] NULL,
  [XSLT_File] [nvarchar](255) NULL
)
