CREATE TABLE [{0}] (
  [TimePeriod_NId] [int] IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [TimePeriod] [nvarchar](255) NULL
)
