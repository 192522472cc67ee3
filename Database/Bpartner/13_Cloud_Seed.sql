-- Bpartner: rows the back office's calls to the outside services need: a bank account type for the
-- distributor's bank accounts (FrmDistItem, IFSC lookup), and the card terminals' requests (FrmTender, terminal
-- option 3: payment 3005 and its status 3006; option 5: 3009 and 3010) pointed at their stand-in (stubs/SmsGateway).
INSERT INTO [dbo].[Mast_Bank_Account_Type] (Acc_Typecode, Acc_TypeName, Acc_Status) VALUES (1, 'Current Account', 1)
GO
INSERT INTO [dbo].[Api_Config_Head] (Api_Code, Api_Url, Api_RequestType, Api_ContentType) VALUES
  (3005, 'http://127.0.0.1:18081/razorpay/pay', 'POST', 'application/json'),
  (3006, 'http://127.0.0.1:18081/razorpay/status', 'POST', 'application/json'),
  (3009, 'http://127.0.0.1:18081/pinelabs/pay', 'POST', 'application/json'),
  (3010, 'http://127.0.0.1:18081/pinelabs/status', 'POST', 'application/json')
GO
INSERT INTO [dbo].[Api_Config_Dtl] (Api_Code, Api_Sno, Api_Param_Key, Api_Param_Value) VALUES
  (3005, 1, '', '{"appKey":"<<appkey>>","username":"<<username>>","amount":"<<amount>>","externalRefNumber":"<<billrefno>>","mode":"<<paymode>>","pushTo":{"deviceId":"<<deviceid>>"}}'),
  (3006, 1, '', '{"appKey":"<<appkey>>","username":"<<username>>","origP2pRequestId":"<<requestid>>"}'),
  (3009, 1, '', '{"TransactionNumber":"<<billrefno>>","SequenceNumber":1,"AllowedPaymentMode":"<<paymode>>","Amount":<<amount>>,"MerchantID":"<<merchantid>>","SecurityToken":"<<appkey>>","ClientID":"<<deviceid>>","StoreID":"<<merchantposcode>>"}'),
  (3010, 1, '', '{"MerchantID":"<<merchantid>>","SecurityToken":"<<appkey>>","ClientID":"<<deviceid>>","StoreID":"<<merchantposcode>>","PlutusTransactionReferenceID":<<requestid>>}')
GO
-- The card tender's bank (FrmTender shows it as the card account).
INSERT INTO [dbo].[Mast_Bank] (Bank_Name, Bank_Code, Bank_Card_Srv_Chrg, Bank_Is_CardTerminal, Bank_Status) VALUES ('Card Bank', 1, '0', 1, 1)
GO
UPDATE [dbo].[Mast_Tender] SET Acc_Ledger_Fk = '1', SurCharge = 0 WHERE TenderType = 4
GO
