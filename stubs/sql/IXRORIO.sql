-- Stand-in for the schema of the plant's IXRORIO SQL Server catalog: only the tables and columns the
-- RenveTec program (web service calls, SQL batches, clsSQL*.vb, Download* queries) names.
-- One statement per line group, each ending with ';' at the end of a line.
CREATE TABLE OPERATOR (fldOperatorCode int NOT NULL PRIMARY KEY, fldOperatorName nvarchar(50) NULL, fldOperatorPassword nvarchar(10) NULL,
  fldOperatorMSAGraderCode nvarchar(10) NULL, fldOperatorMaster bit NOT NULL DEFAULT 0, fldOperatorActive bit NOT NULL DEFAULT 1);
CREATE TABLE PRODUCT (fldProductCode nvarchar(25) NOT NULL PRIMARY KEY, fldProductEANBarcode bigint NULL, fldProductDescription nvarchar(50) NULL,
  fldProductPrice money NULL, fldProductCustCode nvarchar(25) NULL, fldProductGrade nvarchar(10) NULL, fldProductWeightBase bit NOT NULL DEFAULT 0,
  fldProductFixWeight money NULL, fldPriceRetailPrice1 money NULL, fldPriceRetailPrice2 money NULL, fldPriceRetailPrice3 money NULL,
  fldPriceRetailPrice4 money NULL, fldPriceRetailPrice5 money NULL, fldPriceRetailPrice6 money NULL, fldPriceRetailPrice7 money NULL,
  fldPriceRetailPrice8 money NULL, fldPriceRetailPrice9 money NULL, fldPriceRetailPrice10 money NULL, fldProductTypeID smallint NULL,
  fldSpecieCode smallint NULL, fldProductLevel money NULL, fldProductLevelWeight money NULL, fldProductActive bit NOT NULL DEFAULT 1);
CREATE TABLE ProductBarcodes (fldProductCode nvarchar(25) NOT NULL, fldProductAltBarcodes nvarchar(25) NOT NULL, fldProductAltSupplier nvarchar(50) NULL);
CREATE TABLE PRODUCTTYPE (fldProductTypeID smallint NOT NULL PRIMARY KEY, fldProductTypeDescription nvarchar(50) NULL, fldProductTypeActive bit NOT NULL DEFAULT 1);
CREATE TABLE ProductLocation (fldProductLocationID smallint NOT NULL PRIMARY KEY, fldProductLocationDescription nvarchar(50) NULL, fldProductLocationActive bit NOT NULL DEFAULT 1);
CREATE TABLE PalletLocation (fldPalletLocationID bigint NOT NULL PRIMARY KEY, fldPalletLocationDescription nvarchar(50) NULL, fldPalletLocationActive bit NOT NULL DEFAULT 1);
CREATE TABLE StockTakeLocation (fldStockTakeLocationID smallint NOT NULL PRIMARY KEY, fldStockTakeLocationDescription nvarchar(50) NULL, fldStockTakeLocationActive bit NOT NULL DEFAULT 1);
CREATE TABLE Supplier (fldSupplierCode nvarchar(50) NOT NULL PRIMARY KEY, fldSupplierName nvarchar(50) NULL, fldSupplierActive bit NOT NULL DEFAULT 1);
CREATE TABLE Size (fldSizeID bigint NOT NULL PRIMARY KEY, fldSizeDescription nvarchar(50) NULL);
CREATE TABLE CUSTOMER (fldCustomerID bigint NOT NULL PRIMARY KEY, fldCustomerName nvarchar(50) NULL, fldCustomerActive bit NOT NULL DEFAULT 1);
CREATE TABLE ProductRetail (fldProductRetailID int IDENTITY(1,1) NOT NULL PRIMARY KEY, fldProductRetailCompanyID bigint NOT NULL, fldProductRetailLevel smallint NULL);
CREATE TABLE DryGoods (fldDryGoodCode nvarchar(50) NOT NULL PRIMARY KEY, fldDryGoodDescription nvarchar(50) NULL, fldDryGoodPrice money NULL);
CREATE TABLE DryGoodsTransaction (fldDryGoodsTransactionID int IDENTITY(1,1) NOT NULL PRIMARY KEY, fldDryGoodsTransactionOrderNo nvarchar(20) NULL,
  fldDryGoodCode nvarchar(50) NULL, fldOperatorCode smallint NULL, fldDryGoodTransactionQty money NULL, fldDryGoodTransactionWeight money NULL,
  fldDryGoodTransactionInOut bit NULL);
CREATE TABLE [TRANSACTION] (fldTransactionID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY, fldTransactionDate datetime NULL, fldProductCode nvarchar(25) NULL,
  fldTransactionNetWeight money NULL, fldTransactionPieces int NULL, fldProductTypeID smallint NULL, fldOperatorCode smallint NULL, fldKillNumber bigint NULL);
CREATE TABLE PALLET (fldPalletID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY, fldPalletDate datetime NULL, fldProductCode nvarchar(25) NULL,
  fldPalletQuantity money NULL, fldPalletWeight money NULL, fldOperatorCode smallint NULL, fldPalletBayCode nvarchar(20) NULL, fldPalletLocationID bigint NULL);
CREATE TABLE PalletDetails (fldPalletDetailsID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY, fldPalletID bigint NOT NULL, fldTransactionID bigint NOT NULL);
CREATE TABLE SUBOPERATION (fldSubOperationID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY, fldSubOperationDate datetime NULL, fldSubOperationWeight money NULL,
  fldSubOperationCount money NULL, fldOperatorCode smallint NULL, fldProductTypeID smallint NULL, fldSubOperationTransactionID bigint NULL,
  fldSubOperationProductEAN bigint NULL, fldSubOperationProcessed bit NOT NULL DEFAULT 0);
CREATE TABLE GoodsDespatched (fldGoodsDespatchedID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY, fldGoodsDespatchedDate datetime NULL,
  fldGoodsDespatchedOrderNo nvarchar(50) NULL, fldGoodsDespatchedCustomer nvarchar(100) NULL, fldGoodsDespatchedNote nvarchar(500) NULL,
  fldOperatorCode smallint NULL, fldGoodsDespatchedProcessed bit NOT NULL DEFAULT 0);
CREATE TABLE GoodsDespatchedDetails (fldGoodsDespatchedDetailsID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY, fldGoodsDespatchedID bigint NOT NULL,
  fldProductCode nvarchar(25) NULL, fldGoodsDespatchedType nvarchar(100) NULL, fldGoodsDespatchedQty money NULL, fldGoodsDespatchedWeight money NULL,
  fldGoodsDespatchedDetailsProcessed bit NOT NULL DEFAULT 0);
CREATE TABLE GoodsReceived (fldGoodsReceivedID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY, fldGoodsReceivedDate datetime NULL,
  fldGoodsReceivedOrderNo nvarchar(50) NULL, fldGoodsReceivedSupplier nvarchar(100) NULL, fldGoodsReceivedNote nvarchar(500) NULL,
  fldOperatorCode smallint NULL, fldGoodsReceivedProcessed bit NOT NULL DEFAULT 0);
CREATE TABLE GoodsReceivedDetails (fldGoodsReceivedDetailsID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY, fldGoodsReceivedID bigint NOT NULL,
  fldProductCode nvarchar(25) NULL, fldGoodsReceivedType nvarchar(100) NULL, fldGoodsReceivedQty money NULL, fldGoodsReceivedWeight money NULL);
CREATE TABLE DELIVERY (fldDeliveryID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY, fldDeliveryDespatchDate datetime NULL, fldDeliveryTruckRegNo nvarchar(12) NULL,
  fldOperatorCode smallint NULL, fldCustomerID bigint NULL, fldDeliveryNote nvarchar(50) NULL);
CREATE TABLE DELIVERYITEMS (fldDeliveryItemsID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY, fldDeliveryID bigint NOT NULL, ID bigint NULL, fldKillNumber bigint NULL,
  fldTransactionID bigint NULL, fldProductDeliveryQty money NULL, fldDeliveryWeight money NULL, fldSide nvarchar(10) NULL);
CREATE TABLE BONINGENTRY (fldBoningEntryID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY, fldOperatorCode smallint NULL, fldBoningEntryBodyNumber nvarchar(20) NULL,
  fldBoningEntryWeight money NULL, fldBoningEntrySize money NULL);
CREATE TABLE Batch (fldBatchID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY, fldBatchNo bigint NULL, fldBatchDate datetime NULL, fldBatchDescription nvarchar(50) NULL,
  fldBatchComment nvarchar(255) NULL, fldBatchService bit NULL, fldSpecieCode smallint NULL, fldBatchCount int NULL, fldBatchWeight money NULL,
  fldBatchProcessed bit NULL, fldBatchFreight money NULL, fldBatchLocationID bigint NULL, fldBatchColour int NULL, fldBatchActive bit NULL,
  fldBatchOperator nvarchar(50) NULL, fldBatchOverheads money NULL);
CREATE TABLE BatchDetails (fldBatchDetailsID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY, fldBatchDetailsDate datetime NULL, fldKillNumber bigint NULL,
  fldSizeID bigint NULL, fldBatchDetailsWeight money NULL, fldBatchID bigint NULL, fldBatchDetailsPrice money NULL, fldBatchDetailsKillFee money NULL,
  fldBatchDetailsBoningFee money NULL, fldBatchDetailsHideRabate money NULL, fldBatchDetailsOffalCharge money NULL, BatchDetailsStatus int NULL,
  BatchDetailsHotWgt money NULL);
CREATE TABLE KillDestination (fldKillDestinationID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY, fldKillDestinationCode nvarchar(20) NULL, fldKillDestinationDescription nvarchar(50) NULL);
CREATE TABLE PRODUCER (fldProducerID bigint NOT NULL PRIMARY KEY, fldProducerName nvarchar(50) NULL, fldProducerMSALicenseNumber int NULL);
CREATE TABLE [LOT] (fldLotID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY, fldLotNumber bigint NULL, fldLotDate datetime NULL, fldProducerID bigint NULL,
  fldMSANo nvarchar(20) NULL, fldMSABreedPerc smallint NULL, fldMSAHGPStatus bit NULL, fldMSARinseFlush bit NULL, fldMSAMilkFedVealer bit NULL,
  fldMSAHungMethod nvarchar(3) NULL, fldMSASaleyard bit NULL);
CREATE TABLE GRADE (fldGradeCode smallint NOT NULL PRIMARY KEY, fldGradeDescription nvarchar(50) NULL, fldSexCode nvarchar(1) NULL);
CREATE TABLE [KILL] (fldKillNumber bigint IDENTITY(1,1) NOT NULL PRIMARY KEY, fldKillNLISNo nvarchar(20) NULL, fldKillDate datetime NULL,
  fldKillWeight money NULL, fldKillFatScore smallint NULL, fldOperatorCode smallint NULL, fldKillNLISExported bit NULL, fldRFID nvarchar(20) NULL,
  fldGradeCode smallint NULL, fldBruiseRight smallint NULL, fldBruiseLeft smallint NULL, fldBodyNo nvarchar(20) NULL, fldMSAOSS smallint NULL,
  fldMSAFatDist bit NULL, fldMSAHumpHeight smallint NULL, fldMSADNABarcode nvarchar(50) NULL, fldMSAMeatColour nvarchar(5) NULL, fldMSAPHU money NULL,
  fldMSAAUSMB money NULL, fldMSAMB smallint NULL, fldKillTrim smallint NULL, fldKillDentition smallint NULL, fldKillNote nvarchar(255) NULL,
  fldPriceAdjust money NULL, fldMuscleScore nvarchar(5) NULL, fldLotID bigint NULL, fldKillRightSideWeight money NULL, fldKillLeftSideWeight money NULL,
  fldMSABoningGroup nvarchar(5) NULL, fldEarTag nvarchar(20) NULL, fldKillNLISUploadNo nvarchar(20) NULL, fldKillLeftCondemedReason nvarchar(50) NULL,
  fldKillLeftCondemed bit NULL, fldKillRightCondemedReason nvarchar(50) NULL, fldKillRightCondemed bit NULL, fldKillTailtag nvarchar(20) NULL,
  fldKillTareWeight money NULL, fldKillDataModified datetime NULL, fldMSAGradeCode smallint NULL, fldMSARib smallint NULL, fldMSARibFat smallint NULL,
  fldMSAEMA smallint NULL, fldMSAFatColour smallint NULL, fldMSALoinTemp money NULL, fldMSAGrader nvarchar(10) NULL, fldKillSex nvarchar(1) NULL,
  fldMSAChainNo smallint NULL, fldMSAHidePullerDamage smallint NULL, fldMSAFailMisc smallint NULL, fldMSAButtShape nvarchar(5) NULL,
  fldMSAWeightClass nvarchar(5) NULL, fldMSAIndex money NULL, fldMSAFatClass nvarchar(5) NULL, fldKillDamageNote nvarchar(255) NULL,
  fldKillDestinationID bigint NULL, fldKillLiveWgt money NULL, KillRFIDRight nvarchar(20) NULL, KillRFIDLeft nvarchar(20) NULL);
CREATE TABLE STOCKTAKE (fldStockTakeID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY, fldStockTakeProductDescription nvarchar(50) NULL,
  fldStockTakeProductPackage nvarchar(50) NULL, fldStockTakeProductWeight money NULL, fldStockTakeProductQty money NULL, fldStockTakeProductCode nvarchar(25) NULL,
  fldStockTakeProductBarCode nvarchar(60) NULL, fldStockTakeGrade nvarchar(10) NULL, fldStockTakeBBD nvarchar(20) NULL, fldStockTakeEAN nvarchar(20) NULL,
  fldStockTakeProductPrice money NULL, fldStockTakeProductType nvarchar(50) NULL, fldStockTakeProductQtyCurrent money NULL,
  fldStockTakeProductWeightCurrent money NULL, fldStockTakeProductSpecie smallint NULL, fldStockTakeDate datetime NULL, fldStockTakeSerial bigint NULL,
  fldStockTakeLocationID smallint NULL);
CREATE TABLE [LOG] (fldLogID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY, fldLogDescription nvarchar(255) NULL, fldLogTypeID int NULL, fldOperatorCode smallint NULL,
  fldLogDateTime datetime NULL);
CREATE TABLE MSAADJDAYS (fldMSAAdjDay smallint NOT NULL PRIMARY KEY, fldMSAAdjValue money NULL);
CREATE TABLE MSAUOSS (fldMSAUOSS smallint NOT NULL PRIMARY KEY, fldMSAOSSC smallint NULL);
CREATE TABLE MSABONING (fldMSABoningGroupID smallint NOT NULL PRIMARY KEY, fldMSABoningGroupMCMin money NULL, fldMSABoningGroupMCMax money NULL,
  fldMSABoningGroupPHMin money NULL, fldMSABoningGroupPHMax money NULL, fldMSABoningGroupRFTMin money NULL, fldMSABoningGroupRFTMax money NULL,
  fldMSABoningGroupOSSMin money NULL, fldMSABoningGroupOSSMax money NULL, fldMSABoningGroupMinWeight money NULL, fldMSABoningGroupMaxWeight money NULL,
  fldMSABoningGroupEMAMin money NULL, fldMSABoningGroupEMAMax money NULL, fldMSABoningGroupEQSRef bit NULL, fldMSABoningGroupDescription nvarchar(50) NULL,
  fldMSABoningGroupLoinTempMin money NULL, fldMSABoningGroupLoinTempMax money NULL, fldMSABoningGroupActive bit NULL, fldMSABoningGroupNo nvarchar(20) NULL,
  fldMSABoningGroupBrand bit NULL);
CREATE TABLE MSABONINGDATA (fldMSABoningGroupID smallint NOT NULL, fldMSAMuscleCode nvarchar(10) NOT NULL, fldMSAMuscleHangType nvarchar(2) NULL,
  fldMSABoningDataMuscleGRL smallint NULL, fldMSABoningDataMuscleRST smallint NULL, fldMSABoningDataMuscleSFR smallint NULL,
  fldMSABoningDataMuscleTSL smallint NULL, fldMSABoningDataMuscleSC smallint NULL, fldMSABoningDataMuscleCN smallint NULL);
CREATE TABLE MSAMUSCLE (fldMSAMuscleCode nvarchar(10) NOT NULL PRIMARY KEY, fldMSAMuscleHAMNo smallint NULL, fldMSAMuscleATH money NULL, fldMSAMuscleTCH money NULL,
  fldMSAMuscleTSH money NULL, fldMSAMuscleTLH money NULL, fldMSAMuscleTXH money NULL, fldMSAMuscleATA money NULL, fldMSAMuscleTCA money NULL,
  fldMSAMuscleTSA money NULL, fldMSAMuscleTLA money NULL, fldMSAMuscleTXA money NULL, fldMSAMuscleEPBI money NULL, fldMSAMuscleUOSS money NULL,
  fldMSAMuscleUMB money NULL, fldMSAMuscleSEX money NULL, fldMSAMuscleMFV money NULL, fldMSAMuscleHGPC money NULL, fldMSAMuscleBaseGRL money NULL,
  fldMSAMuscleBaseRST money NULL, fldMSAMuscleBaseSFR money NULL, fldMSAMuscleBaseTSL money NULL, fldMSAMuscleBaseSCT money NULL,
  fldMSAMuscleBaseCRN money NULL, fldMSAMuscleIndex smallint NULL);
