CREATE TABLE [{0}] ([IUSNId] COUNTER PRIMARY KEY, [Indicator_NId] LONG, [Unit_NId] LONG, [Subgroup_Val_NId] LONG, [Min_Value] DOUBLE, [Max_Value] DOUBLE)
