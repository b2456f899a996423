CREATE TABLE IF NOT EXISTS Employees (
    EmployeeID integer PRIMARY KEY,
    FirstName varchar(10) NOT NULL
);

CREATE TABLE IF NOT EXISTS Orders (
    OrderID integer PRIMARY KEY,
    CustomerID char(5),
    EmployeeID integer REFERENCES Employees,
    Freight numeric(10, 2),
    ShipCity varchar(15)
);
