CREATE TABLE [{0}] ([Data_NId] COUNTER PRIMARY KEY, [IUSNId] LONG, [TimePeriod_NId] LONG, [Area_NId] LONG, [Data_Value] TEXT(255), [Source_NId] LONG, [FootNote_NId] LONG, [Data_Denominator] DOUBLE)
