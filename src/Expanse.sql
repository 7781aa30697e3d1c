CREATE TABLE [dbo].[Expanse] (
    [ID] BigInt NOT NULL IDENTITY PRIMARY KEY,
    [Category] VarChar(50) NOT NULL,
    [Date] DateTime NOT NULL,
    [Amount] Money NOT NULL
)
