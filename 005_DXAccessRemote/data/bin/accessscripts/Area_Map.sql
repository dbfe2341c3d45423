CREATE TABLE [{0}] ([Area_Map_NId] COUNTER PRIMARY KEY, [Area_NId] LONG, [Feature_Layer] BIT, [Feature_Type_NId] LONG, [Layer_NId] LONG)
