CREATE TABLE [{0}] (
  [CF_NId] [int] IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [CF_FlowChart] [ntext] NULL
)
