-- The SQL Server tables that the adapters and readers read and write.
CREATE TABLE [SalesOrderStatus] (
    [SalesOrderStatusID] BIGINT IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [IsGetDataFromDeviceRequired] BIT NOT NULL
);

CREATE TABLE [SalesOrder] (
    [SalesOrderID] BIGINT IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [SalesOrderNo] VARCHAR(50) NULL,
    [SalesOrderCustomerFullName] VARCHAR(250) NULL,
    [SalesOrderDueDate] VARCHAR(500) NULL,
    [SalesOrderShipDate] VARCHAR(500) NULL,
    [SalesOrderSubTotal] VARCHAR(50) NULL,
    [SalesOrderModifiedDate] VARCHAR(500) NULL,
    [SalesOrderCreatedDate] VARCHAR(500) NULL,
    [SalesOrderTotalAmount] VARCHAR(50) NULL,
    [SalesOrderTxnID] VARCHAR(50) NULL,
    [SalesOrderIsOpen] BIT NULL
);

CREATE TABLE [SalesOrderDetail] (
    [SalesOrderDetailID] BIGINT IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [ItemNo] VARCHAR(50) NULL,
    [ItemDescription] VARCHAR(250) NULL,
    [ItemQty] VARCHAR(50) NULL,
    [ItemActualQty] VARCHAR(50) NULL,
    [DateStamp] VARCHAR(50) NULL,
    [ItemTxnID] VARCHAR(50) NULL,
    [ItemInvoicedQty] VARCHAR(50) NULL,
    [SalesOrderID] BIGINT NOT NULL
        CONSTRAINT [FK_SalesOrderDetail_SalesOrder] REFERENCES [SalesOrder] ([SalesOrderID])
);

CREATE TABLE [SalesOrderDetailTransaction] (
    [SalesOrderDetailTransactionID] BIGINT IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [ForSalesOrderID] BIGINT NULL,
    [ForSalesOrderNo] VARCHAR(50) NULL,
    [ItemBarcode] VARCHAR(50) NULL,
    [ItemDesc] VARCHAR(250) NULL,
    [OrderedQty] VARCHAR(50) NULL,
    [ShipQty] VARCHAR(50) NULL,
    [TransactionDate] VARCHAR(50) NULL,
    [InvoicedQty] VARCHAR(50) NULL
);
