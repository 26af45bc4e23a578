CREATE TABLE receipt (
    id INT PRIMARY KEY,
    [timestamp] DATETIME,
    safetycode NVARCHAR(50)
);
