CREATE TABLE [{0}] (
  [Subgroup_Val_NId] [int] IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [Subgroup_Val] [nvarchar](255) NULL,
  [Subgroup_Val_GId] [nvarchar](255) NULL,
  [Subgroup_Val_Global] [bit] NULL,
  [Subgroup_Val_Age] [int] NULL,
  [Subgroup_Val_Sex] [int] NULL,
  [Subgroup_Val_Location] [int] NULL,
  [Subgroup_Val_Others] [int] NULL
)
