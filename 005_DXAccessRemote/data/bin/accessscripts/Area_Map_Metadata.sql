CREATE TABLE [{0}] ([Metadata_NId] COUNTER PRIMARY KEY, [Layer_NId] LONG, [Metadata_Text] MEMO, [Layer_Name] TEXT(255))
