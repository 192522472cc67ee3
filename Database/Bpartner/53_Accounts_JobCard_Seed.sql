-- Bpartner: the account groups and ledgers the postings name. Groups are Mast_Acc_Ledger rows of
-- Ledger_Type 0 with negative codes, ledgers Ledger_Type 1; Ledger_Parent is the group path ("P." at the top,
-- "P.-3.-1." under group -1 under group -3) that Get_Ledger_Code and the ledger reports roll up by.
-- Group codes as the code reads them: -15 sales and -14 purchase (and expense) ledgers, -30 duties and taxes,
-- -9 and -8 the round-off, discount, freight and packing ledgers, -5 agent commission, -3 the cash and bank
-- ledgers of the tenders (-1 cash in hand, -17 bank; a card's bank ledger has the Mast_Bank name), -28 advances from customers; P&L takes -15, -14, -5, -6,
-- -9 and -8 (division 2), the balance sheet the division 1 groups. Customers and distributors are ledgers under
-- their code (the sales posting credits the customer's code, the purchase posting the distributor's).
INSERT INTO [dbo].[Mast_Acc_Ledger] (Ledger_Code, Ledger_Name, Ledger_Status, Ledger_Type, Ledger_Parent, ledger_parent_code, Ledger_Division, Ledger_Parent_NAme) VALUES
  (-3, 'Current Assets', 1, 0, 'P.', 0, 1, ''),
  (-1, 'Cash-in-Hand', 1, 0, 'P.-3.', -3, 1, 'Current Assets'),
  (-17, 'Bank Accounts', 1, 0, 'P.-3.', -3, 1, 'Current Assets'),
  (-18, 'Sundry Debtors', 1, 0, 'P.-3.', -3, 1, 'Current Assets'),
  (-2, 'Current Liabilities', 1, 0, 'P.', 0, 1, ''),
  (-19, 'Sundry Creditors', 1, 0, 'P.-2.', -2, 1, 'Current Liabilities'),
  (-28, 'Advance from Customers', 1, 0, 'P.-2.', -2, 1, 'Current Liabilities'),
  (-30, 'Duties & Taxes', 1, 0, 'P.-2.', -2, 1, 'Current Liabilities'),
  (-15, 'Sales Accounts', 1, 0, 'P.', 0, 2, ''),
  (-14, 'Purchase and Expense Accounts', 1, 0, 'P.', 0, 2, ''),
  (-5, 'Indirect Expenses', 1, 0, 'P.', 0, 2, ''),
  (-6, 'Direct Incomes', 1, 0, 'P.', 0, 2, ''),
  (-8, 'Direct Expenses', 1, 0, 'P.', 0, 2, ''),
  (-9, 'Indirect Incomes', 1, 0, 'P.', 0, 2, ''),
  (10000001, 'Cash', 1, 1, 'P.-3.-1.', -1, 1, 'Cash-in-Hand'),
  (10000002, 'Sales non tax', 1, 1, 'P.-15.', -15, 2, 'Sales Accounts'),
  (10000003, 'Sales - 5%', 1, 1, 'P.-15.', -15, 2, 'Sales Accounts'),
  (10000004, 'Sales IGST non tax', 1, 1, 'P.-15.', -15, 2, 'Sales Accounts'),
  (10000005, 'Sales IGST - 5%', 1, 1, 'P.-15.', -15, 2, 'Sales Accounts'),
  (10000006, 'SGST - 2.5%', 1, 1, 'P.-2.-30.', -30, 1, 'Duties & Taxes'),
  (10000007, 'CGST - 2.5%', 1, 1, 'P.-2.-30.', -30, 1, 'Duties & Taxes'),
  (10000008, 'IGST - 5%', 1, 1, 'P.-2.-30.', -30, 1, 'Duties & Taxes'),
  (10000009, 'Purchase non tax', 1, 1, 'P.-14.', -14, 2, 'Purchase and Expense Accounts'),
  (10000010, 'Purchase - 5%', 1, 1, 'P.-14.', -14, 2, 'Purchase and Expense Accounts'),
  (10000011, 'Purchase IGST non tax', 1, 1, 'P.-14.', -14, 2, 'Purchase and Expense Accounts'),
  (10000012, 'Purchase IGST - 5%', 1, 1, 'P.-14.', -14, 2, 'Purchase and Expense Accounts'),
  (10000013, 'Sales RoundOff', 1, 1, 'P.-9.', -9, 2, 'Indirect Incomes'),
  (10000014, 'Purchase RoundOff', 1, 1, 'P.-9.', -9, 2, 'Indirect Incomes'),
  (10000015, 'Discount Received', 1, 1, 'P.-9.', -9, 2, 'Indirect Incomes'),
  (10000016, 'Freight Amount', 1, 1, 'P.-8.', -8, 2, 'Direct Expenses'),
  (10000017, 'Packing Amount', 1, 1, 'P.-8.', -8, 2, 'Direct Expenses'),
  (10000018, 'Agent Commission', 1, 1, 'P.-5.', -5, 2, 'Indirect Expenses'),
  (10000019, 'Advance from Customers', 1, 1, 'P.-2.-28.', -28, 1, 'Advance from Customers'),
  (10000020, 'Card Bank', 1, 1, 'P.-3.-17.', -17, 1, 'Bank Accounts')
GO
-- The cash tender posts to the Cash ledger.
UPDATE [dbo].[Mast_Tender] SET Acc_Ledger_Fk = '10000001' WHERE TenderType = 1
GO
-- The till's tender list shows five tenders: the credit sale (type 3, offered to a customer allowed credit, kept as
-- the outstanding the customer receipt 6001 takes) among them, and type 6 under the name the code gives it, the due
-- bill (kept as the due the due receipt 6002 takes).
UPDATE [dbo].[Mast_Tender] SET DisplayOrder = '3' WHERE TID_Pk = 3
GO
UPDATE [dbo].[Mast_Tender] SET Description = 'Due Bill', Print_Name = 'Due Bill', Tender_Prefix = 'DU', DisplayOrder = '4' WHERE TID_Pk = 6
GO
UPDATE [dbo].[Mast_Tender] SET DisplayOrder = '5' WHERE TID_Pk = 5
GO
UPDATE [dbo].[Mast_Tender] SET DisplayOrder = '6' WHERE TID_Pk = 2
GO
-- Distributor codes start above the customers' and ledgers' (the outlet sync sets the counter so).
UPDATE [dbo].[Ref_Number] SET Ref_Number = 1000000 WHERE Ref_Type = 'Dist Master' AND Ref_Number < 1000000
GO
-- Each customer and distributor saved is a ledger of its code, under Sundry Debtors / Sundry Creditors.
CREATE TRIGGER [dbo].[Trg_Customer_Ledger] ON [dbo].[Mast_Customer] AFTER INSERT
AS
BEGIN
  INSERT INTO Mast_Acc_Ledger (Ledger_Code, Ledger_Name, Ledger_Status, Ledger_Type, Ledger_Parent, ledger_parent_code, Ledger_Division, Ledger_Parent_NAme)
  SELECT i.Cust_Code, i.Cust_Name, 1, 1, 'P.-3.-18.', -18, 1, 'Sundry Debtors' FROM inserted i
  WHERE i.Cust_Code > 0 AND NOT EXISTS (SELECT 1 FROM Mast_Acc_Ledger l WHERE l.Ledger_Code = i.Cust_Code)
END
GO
CREATE TRIGGER [dbo].[Trg_Distributor_Ledger] ON [dbo].[Mast_Distributor] AFTER INSERT
AS
BEGIN
  INSERT INTO Mast_Acc_Ledger (Ledger_Code, Ledger_Name, Ledger_Status, Ledger_Type, Ledger_Parent, ledger_parent_code, Ledger_Division, Ledger_Parent_NAme)
  SELECT i.Dist_Code, i.Dist_Name, 1, 1, 'P.-2.-19.', -19, 1, 'Sundry Creditors' FROM inserted i
  WHERE i.Dist_Code > 0 AND NOT EXISTS (SELECT 1 FROM Mast_Acc_Ledger l WHERE l.Ledger_Code = i.Dist_Code)
END
GO
-- A job card keeps the quantity, warranty, delivery date and complaint typed for its item (14009), which its
-- acknowledgement prints (Cls_Print.Print_JobCard_Acknowledgement).
ALTER TABLE [dbo].[Srv_Tran_Job_Card_Head] ADD [Jobcard_Qty] decimal(18,3) NULL, [JobCard_Warranty] int NULL, [JobCard_Delivery_Date] datetime NULL, [JobCard_Complaint] varchar(max) NULL
GO
