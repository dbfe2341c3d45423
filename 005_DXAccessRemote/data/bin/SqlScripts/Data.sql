CREATE TABLE [{0}] (
  [Data_NId] [int] IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [IUSNId] [int] NULL,
  [TimePeriod_NId] [int] NULL,
  [Area_NId] [int] NULL,
  [Data_Value] [nvarchar](255) NULL,
  [Source_NId] [int] NULL,
  [FootNote_NId] [int] NULL,
  [Data_Denominator] [float] NULL
)
