CREATE TABLE [{0}] (
  [Subgroup_NId] [int] IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [Subgroup_Name] [nvarchar](255) NULL,
  [Subgroup_GId] [nvarchar](255) NULL,
  [Subgroup_Global] [bit] NULL,
  [Subgroup_Type] [int] NULL
)
