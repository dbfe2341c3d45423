CREATE TABLE [{0}] (
  [AgePeriod_NId] [int] IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [AgePeriod] [nvarchar](255) NULL
)
