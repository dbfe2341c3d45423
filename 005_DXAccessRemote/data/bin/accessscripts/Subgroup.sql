CREATE TABLE [{0}] ([Subgroup_NId] COUNTER PRIMARY KEY, [Subgroup_Name] TEXT(255), [Subgroup_GId] TEXT(255), [Subgroup_Global] BIT, [Subgroup_Type] LONG)
