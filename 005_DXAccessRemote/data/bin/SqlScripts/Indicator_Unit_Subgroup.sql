CREATE TABLE [{0}] (
  [IUSNId] [int] IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [Indicator_NId] [int] NULL,
  [Unit_NId] [int] NULL,
  [Subgroup_Val_NId] [int] NULL,
  [Min_Value] [float] NULL,
  [Max_Value] [float] NULL
)
