-- Stand-in sample data for the IXRORIO catalog (small, made up). The MSA lookup values are synthetic, not the real MSA model;
-- boning groups 1-5 need GRL cut scores of 500/400/300/200/100 on CUT01-CUT06, groups 6-18 are never met (grade "00").
INSERT INTO OPERATOR (fldOperatorCode, fldOperatorName, fldOperatorPassword, fldOperatorMSAGraderCode, fldOperatorMaster, fldOperatorActive) VALUES
 (1, 'Admin', '1111', NULL, 1, 1), (2, 'Packer', '2222', NULL, 0, 1), (3, 'Grader', '3333', 'G07', 0, 1), (4, 'Retired', '4444', NULL, 0, 0);
INSERT INTO PRODUCTTYPE (fldProductTypeID, fldProductTypeDescription) VALUES (1, 'Primal'), (2, 'Trim'), (3, 'Retail'), (4, 'Shop Transfer');
INSERT INTO ProductLocation (fldProductLocationID, fldProductLocationDescription, fldProductLocationActive) VALUES (1, 'Chiller', 1), (2, 'Freezer', 1);
INSERT INTO PalletLocation (fldPalletLocationID, fldPalletLocationDescription, fldPalletLocationActive) VALUES (1, 'Bay A', 1), (2, 'Bay B', 1);
INSERT INTO StockTakeLocation (fldStockTakeLocationID, fldStockTakeLocationDescription, fldStockTakeLocationActive) VALUES (1, 'Cold Store', 1), (2, 'Dispatch', 1);
INSERT INTO Supplier (fldSupplierCode, fldSupplierName, fldSupplierActive) VALUES ('SUP01', 'Valley Packaging', 1), ('SUP02', 'Hills Beef', 1);
INSERT INTO Size (fldSizeID, fldSizeDescription) VALUES (1, 'FULL'), (2, 'HALF'), (3, 'QRTR');
INSERT INTO CUSTOMER (fldCustomerID, fldCustomerName, fldCustomerActive) VALUES (1, 'Corner Butcher', 1), (2, 'City Grocer', 1);
INSERT INTO PRODUCT (fldProductCode, fldProductEANBarcode, fldProductDescription, fldProductPrice, fldProductCustCode, fldProductGrade,
 fldProductWeightBase, fldProductFixWeight, fldPriceRetailPrice1, fldPriceRetailPrice2, fldPriceRetailPrice3, fldPriceRetailPrice4, fldPriceRetailPrice5,
 fldPriceRetailPrice6, fldPriceRetailPrice7, fldPriceRetailPrice8, fldPriceRetailPrice9, fldPriceRetailPrice10, fldProductTypeID, fldSpecieCode,
 fldProductLevel, fldProductLevelWeight, fldProductActive) VALUES
 ('1001', 931234500010, 'Beef Rump', 24.50, '2001', 'A', 1, NULL, 26.95, 29.40, 31.85, 34.30, 36.75, 39.20, 41.65, 44.10, 46.55, 49.00, 1, 1, 20, 100, 1),
 ('1002', 931234500027, 'Beef Striploin', 32.00, '2002', 'A', 1, NULL, 35.20, 38.40, 41.60, 44.80, 48.00, 51.20, 54.40, 57.60, 60.80, 64.00, 1, 1, 21, 110, 1),
 ('1003', 931234500034, 'Beef Mince 1kg', 11.00, '2003', '', 0, 1.00, 12.10, 13.20, 14.30, 15.40, 16.50, 17.60, 18.70, 19.80, 20.90, 22.00, 3, 1, 22, 120, 1),
 ('1004', 931234500041, 'Beef Brisket', 14.50, '220040', 'A', 1, NULL, 15.95, 17.40, 18.85, 20.30, 21.75, 23.20, 24.65, 26.10, 27.55, 29.00, 1, 1, 23, 130, 1),
 ('1005', 931234500058, 'Pork Sausages 500g', 6.50, '2005', '', 0, 0.50, 7.15, 7.80, 8.45, 9.10, 9.75, 10.40, 11.05, 11.70, 12.35, 13.00, 3, 1, 24, 140, 1);
INSERT INTO ProductBarcodes (fldProductCode, fldProductAltBarcodes, fldProductAltSupplier) VALUES ('1003', '9400000000016', 'SUP01');
INSERT INTO ProductRetail (fldProductRetailCompanyID, fldProductRetailLevel) VALUES (1, 2), (2, 1);
INSERT INTO DryGoods (fldDryGoodCode, fldDryGoodDescription, fldDryGoodPrice) VALUES ('BOX20', 'Carton 20kg', 1.20);
INSERT INTO [TRANSACTION] (fldTransactionID, fldTransactionDate, fldProductCode, fldTransactionNetWeight, fldTransactionPieces, fldProductTypeID, fldOperatorCode, fldKillNumber) VALUES
 (1, '2024-06-03 08:00:00', '1001', 12.40, 4, 1, 2, 1001), (2, '2024-06-03 08:05:00', '1001', 11.80, 4, 1, 2, 1001),
 (3, '2024-06-03 08:10:00', '1002', 9.60, 3, 1, 2, 1002), (4, '2024-06-03 08:15:00', '1004', 15.25, 2, 1, 2, 1002),
 (5, '2024-06-03 08:20:00', '1003', 10.00, 10, 3, 2, NULL), (6, '2024-06-03 08:25:00', '1005', 5.00, 10, 3, 2, NULL);
INSERT INTO PALLET (fldPalletID, fldPalletDate, fldProductCode, fldPalletQuantity, fldPalletWeight, fldOperatorCode, fldPalletBayCode, fldPalletLocationID) VALUES
 (1, '2024-06-03 09:00:00', '1001', 8, 24.20, 2, 'A1', 1);
INSERT INTO PalletDetails (fldPalletID, fldTransactionID) VALUES (1, 1), (1, 2);
INSERT INTO PRODUCER (fldProducerID, fldProducerName, fldProducerMSALicenseNumber) VALUES (1, 'Green Valley Farm', 123456);
INSERT INTO [LOT] (fldLotID, fldLotNumber, fldLotDate, fldProducerID, fldMSANo, fldMSABreedPerc, fldMSAHGPStatus, fldMSARinseFlush, fldMSAMilkFedVealer,
 fldMSAHungMethod, fldMSASaleyard) VALUES (1, 501, '2024-06-03 00:00:00', 1, 'MSA123456', 25, 0, 0, 0, 'AT', 0), (2, 502, '2024-06-03 00:00:00', 1, 'MSA123456', 0, 1, 0, 0, 'TS', 1);
INSERT INTO GRADE (fldGradeCode, fldGradeDescription, fldSexCode) VALUES (1, 'Steer', 'M'), (2, 'Heifer', 'F'), (3, 'Cow', 'F');
INSERT INTO [KILL] (fldKillNumber, fldKillDate, fldKillWeight, fldKillRightSideWeight, fldKillLeftSideWeight, fldLotID, fldGradeCode, fldKillSex,
 fldBodyNo, fldOperatorCode, fldMSADNABarcode, fldMSALoinTemp, fldMSAOSS, fldMSAEMA, fldMSAHumpHeight, fldMSAMeatColour, fldMSAFatColour, fldMSAPHU,
 fldMSAAUSMB, fldMSAMB, fldMSARibFat, fldMSARib, fldMSAGradeCode, fldMSAHidePullerDamage, fldMSAFailMisc, fldMSAFatDist, fldMSAGrader, fldMSABoningGroup) VALUES
 (1001, '2024-06-03 00:00:00', 281.50, 141.00, 140.50, 1, 1, 'M', '1001', 2, 'DNA1001', 6.5, 150, 72, 60, '2', 1, 5.55, 2, 380, 8, 12, 1, 0, 0, 1, 'G07', NULL),
 (1002, '2024-06-03 00:00:00', 265.00, 132.80, 132.20, 1, 2, 'F', '1002', 2, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL),
 (1003, '2024-06-03 00:00:00', 240.00, 120.00, 120.00, 2, 3, 'F', '1003', 2, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL),
 (1004, '2024-06-03 00:00:00', 302.40, 151.40, 151.00, NULL, 1, 'M', '1004', 2, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL);
INSERT INTO Batch (fldBatchID, fldBatchNo, fldBatchDate, fldBatchDescription, fldBatchComment, fldBatchActive) VALUES
 (1, 1, '2024-06-03 00:00:00', 'Batch 1 Hills Beef', 'Body sides', 1), (2, 2, '2024-06-03 00:00:00', 'Batch 2 Own kill', 'Quarters', 1);
INSERT INTO KillDestination (fldKillDestinationCode, fldKillDestinationDescription) VALUES ('DOM', 'Domestic'), ('EXP', 'Export');
INSERT INTO MSAADJDAYS (fldMSAAdjDay, fldMSAAdjValue) VALUES
 (1, 1.00), (2, 2.00), (3, 3.00), (4, 4.00), (5, 5.00), (6, 6.00), (7, 7.00), (8, 8.00), (9, 9.00), (10, 10.00),
 (11, 11.00), (12, 12.00), (13, 13.00), (14, 14.00), (15, 15.00), (16, 16.00), (17, 17.00), (18, 18.00), (19, 19.00), (20, 20.00),
 (21, 21.00), (22, 22.00), (23, 23.00), (24, 24.00), (25, 25.00), (26, 26.00), (27, 27.00), (28, 28.00), (29, 29.00), (30, 30.00),
 (31, 31.00), (32, 32.00), (33, 33.00), (34, 34.00), (35, 35.00), (36, 36.00), (37, 37.00), (38, 38.00), (39, 39.00), (40, 40.00),
 (41, 41.00), (42, 42.00), (43, 43.00), (44, 44.00), (45, 45.00), (46, 46.00), (47, 47.00), (48, 48.00), (49, 49.00), (50, 50.00),
 (51, 51.00), (52, 52.00), (53, 53.00), (54, 54.00), (55, 55.00), (56, 56.00), (57, 57.00), (58, 58.00), (59, 59.00), (60, 60.00);
INSERT INTO MSAUOSS (fldMSAUOSS, fldMSAOSSC) VALUES
 (100, 1), (110, 1), (120, 1), (130, 1), (140, 1), (150, 1), (160, 1), (170, 1), (180, 1), (190, 1),
 (200, 2), (210, 2), (220, 2), (230, 2), (240, 2), (250, 2), (260, 2), (270, 2), (280, 2), (290, 2),
 (300, 3), (310, 3), (320, 3), (330, 3), (340, 3), (350, 3), (360, 3), (370, 3), (380, 3), (390, 3),
 (400, 4), (410, 4), (420, 4), (430, 4), (440, 4), (450, 4), (460, 4), (470, 4), (480, 4), (490, 4),
 (500, 5), (510, 5), (520, 5), (530, 5), (540, 5), (550, 5), (560, 5), (570, 5), (580, 5), (590, 5),
 (600, 6);
INSERT INTO MSAMUSCLE (fldMSAMuscleCode, fldMSAMuscleHAMNo, fldMSAMuscleATH, fldMSAMuscleTCH, fldMSAMuscleTSH, fldMSAMuscleTLH, fldMSAMuscleTXH,
 fldMSAMuscleATA, fldMSAMuscleTCA, fldMSAMuscleTSA, fldMSAMuscleTLA, fldMSAMuscleTXA, fldMSAMuscleEPBI, fldMSAMuscleUOSS, fldMSAMuscleUMB, fldMSAMuscleSEX,
 fldMSAMuscleMFV, fldMSAMuscleHGPC, fldMSAMuscleBaseGRL, fldMSAMuscleBaseRST, fldMSAMuscleBaseSFR, fldMSAMuscleBaseTSL, fldMSAMuscleBaseSCT,
 fldMSAMuscleBaseCRN, fldMSAMuscleIndex) VALUES
 ('CUT01', 1, 56.00, 55.00, 54.00, 55.00, 53.00, 0.10, 0.10, 0.10, 0.10, 0.10, 0.05, 1.50, 0.02, -1.00, 2.00, 0.50, 4.00, 0, 0, 0, 0, 0, 1),
 ('CUT02', 2, 58.00, 57.00, 56.00, 57.00, 55.00, 0.10, 0.10, 0.10, 0.10, 0.10, 0.05, 1.50, 0.02, -1.00, 2.00, 0.50, 5.00, 0, 0, 0, 0, 0, 2),
 ('CUT03', 3, 60.00, 59.00, 58.00, 59.00, 57.00, 0.10, 0.10, 0.10, 0.10, 0.10, 0.05, 1.50, 0.02, -1.00, 2.00, 0.50, 6.00, 0, 0, 0, 0, 0, 3),
 ('CUT04', 4, 62.00, 61.00, 60.00, 61.00, 59.00, 0.10, 0.10, 0.10, 0.10, 0.10, 0.05, 1.50, 0.02, -1.00, 2.00, 0.50, 7.00, 0, 0, 0, 0, 0, 4),
 ('CUT05', 5, 64.00, 63.00, 62.00, 63.00, 61.00, 0.10, 0.10, 0.10, 0.10, 0.10, 0.05, 1.50, 0.02, -1.00, 2.00, 0.50, 8.00, 0, 0, 0, 0, 0, 5),
 ('CUT06', 6, 66.00, 65.00, 64.00, 65.00, 63.00, 0.10, 0.10, 0.10, 0.10, 0.10, 0.05, 1.50, 0.02, -1.00, 2.00, 0.50, 9.00, 0, 0, 0, 0, 0, 6),
 ('CUT07', 7, 56.00, 55.00, 54.00, 55.00, 53.00, 0.10, 0.10, 0.10, 0.10, 0.10, 0.05, 1.50, 0.02, -1.00, 2.00, 0.50, 0, 0, 0, 0, 0, 0, 7),
 ('CUT08', 8, 58.00, 57.00, 56.00, 57.00, 55.00, 0.10, 0.10, 0.10, 0.10, 0.10, 0.05, 1.50, 0.02, -1.00, 2.00, 0.50, 0, 0, 0, 0, 0, 0, 8),
 ('CUT09', 9, 60.00, 59.00, 58.00, 59.00, 57.00, 0.10, 0.10, 0.10, 0.10, 0.10, 0.05, 1.50, 0.02, -1.00, 2.00, 0.50, 0, 0, 0, 0, 0, 0, 9),
 ('CUT10', 10, 62.00, 61.00, 60.00, 61.00, 59.00, 0.10, 0.10, 0.10, 0.10, 0.10, 0.05, 1.50, 0.02, -1.00, 2.00, 0.50, 0, 0, 0, 0, 0, 0, 10),
 ('CUT11', 11, 64.00, 63.00, 62.00, 63.00, 61.00, 0.10, 0.10, 0.10, 0.10, 0.10, 0.05, 1.50, 0.02, -1.00, 2.00, 0.50, 0, 0, 0, 0, 0, 0, 11),
 ('CUT12', 12, 66.00, 65.00, 64.00, 65.00, 63.00, 0.10, 0.10, 0.10, 0.10, 0.10, 0.05, 1.50, 0.02, -1.00, 2.00, 0.50, 0, 0, 0, 0, 0, 0, 12),
 ('CUT13', 13, 56.00, 55.00, 54.00, 55.00, 53.00, 0.10, 0.10, 0.10, 0.10, 0.10, 0.05, 1.50, 0.02, -1.00, 2.00, 0.50, 0, 0, 0, 0, 0, 0, 13),
 ('CUT14', 14, 58.00, 57.00, 56.00, 57.00, 55.00, 0.10, 0.10, 0.10, 0.10, 0.10, 0.05, 1.50, 0.02, -1.00, 2.00, 0.50, 0, 0, 0, 0, 0, 0, 14),
 ('CUT15', 15, 60.00, 59.00, 58.00, 59.00, 57.00, 0.10, 0.10, 0.10, 0.10, 0.10, 0.05, 1.50, 0.02, -1.00, 2.00, 0.50, 0, 0, 0, 0, 0, 0, 15),
 ('CUT16', 16, 62.00, 61.00, 60.00, 61.00, 59.00, 0.10, 0.10, 0.10, 0.10, 0.10, 0.05, 1.50, 0.02, -1.00, 2.00, 0.50, 0, 0, 0, 0, 0, 0, 16),
 ('CUT17', 17, 64.00, 63.00, 62.00, 63.00, 61.00, 0.10, 0.10, 0.10, 0.10, 0.10, 0.05, 1.50, 0.02, -1.00, 2.00, 0.50, 0, 0, 0, 0, 0, 0, 17),
 ('CUT18', 18, 66.00, 65.00, 64.00, 65.00, 63.00, 0.10, 0.10, 0.10, 0.10, 0.10, 0.05, 1.50, 0.02, -1.00, 2.00, 0.50, 0, 0, 0, 0, 0, 0, 18),
 ('CUT19', 19, 56.00, 55.00, 54.00, 55.00, 53.00, 0.10, 0.10, 0.10, 0.10, 0.10, 0.05, 1.50, 0.02, -1.00, 2.00, 0.50, 0, 0, 0, 0, 0, 0, 19),
 ('CUT20', 20, 58.00, 57.00, 56.00, 57.00, 55.00, 0.10, 0.10, 0.10, 0.10, 0.10, 0.05, 1.50, 0.02, -1.00, 2.00, 0.50, 0, 0, 0, 0, 0, 0, 20),
 ('CUT21', 21, 60.00, 59.00, 58.00, 59.00, 57.00, 0.10, 0.10, 0.10, 0.10, 0.10, 0.05, 1.50, 0.02, -1.00, 2.00, 0.50, 0, 0, 0, 0, 0, 0, 21),
 ('CUT22', 22, 62.00, 61.00, 60.00, 61.00, 59.00, 0.10, 0.10, 0.10, 0.10, 0.10, 0.05, 1.50, 0.02, -1.00, 2.00, 0.50, 0, 0, 0, 0, 0, 0, 22),
 ('CUT23', 23, 64.00, 63.00, 62.00, 63.00, 61.00, 0.10, 0.10, 0.10, 0.10, 0.10, 0.05, 1.50, 0.02, -1.00, 2.00, 0.50, 0, 0, 0, 0, 0, 0, 23),
 ('CUT24', 24, 66.00, 65.00, 64.00, 65.00, 63.00, 0.10, 0.10, 0.10, 0.10, 0.10, 0.05, 1.50, 0.02, -1.00, 2.00, 0.50, 0, 0, 0, 0, 0, 0, 24),
 ('CUT25', 25, 56.00, 55.00, 54.00, 55.00, 53.00, 0.10, 0.10, 0.10, 0.10, 0.10, 0.05, 1.50, 0.02, -1.00, 2.00, 0.50, 0, 0, 0, 0, 0, 0, 25),
 ('CUT26', 26, 58.00, 57.00, 56.00, 57.00, 55.00, 0.10, 0.10, 0.10, 0.10, 0.10, 0.05, 1.50, 0.02, -1.00, 2.00, 0.50, 0, 0, 0, 0, 0, 0, 26),
 ('CUT27', 27, 60.00, 59.00, 58.00, 59.00, 57.00, 0.10, 0.10, 0.10, 0.10, 0.10, 0.05, 1.50, 0.02, -1.00, 2.00, 0.50, 0, 0, 0, 0, 0, 0, 27),
 ('CUT28', 28, 62.00, 61.00, 60.00, 61.00, 59.00, 0.10, 0.10, 0.10, 0.10, 0.10, 0.05, 1.50, 0.02, -1.00, 2.00, 0.50, 0, 0, 0, 0, 0, 0, 28),
 ('CUT29', 29, 64.00, 63.00, 62.00, 63.00, 61.00, 0.10, 0.10, 0.10, 0.10, 0.10, 0.05, 1.50, 0.02, -1.00, 2.00, 0.50, 0, 0, 0, 0, 0, 0, 29),
 ('CUT30', 30, 66.00, 65.00, 64.00, 65.00, 63.00, 0.10, 0.10, 0.10, 0.10, 0.10, 0.05, 1.50, 0.02, -1.00, 2.00, 0.50, 0, 0, 0, 0, 0, 0, 30),
 ('CUT31', 31, 56.00, 55.00, 54.00, 55.00, 53.00, 0.10, 0.10, 0.10, 0.10, 0.10, 0.05, 1.50, 0.02, -1.00, 2.00, 0.50, 0, 0, 0, 0, 0, 0, 31),
 ('CUT32', 32, 58.00, 57.00, 56.00, 57.00, 55.00, 0.10, 0.10, 0.10, 0.10, 0.10, 0.05, 1.50, 0.02, -1.00, 2.00, 0.50, 0, 0, 0, 0, 0, 0, 32),
 ('CUT33', 33, 60.00, 59.00, 58.00, 59.00, 57.00, 0.10, 0.10, 0.10, 0.10, 0.10, 0.05, 1.50, 0.02, -1.00, 2.00, 0.50, 0, 0, 0, 0, 0, 0, 33),
 ('CUT34', 34, 62.00, 61.00, 60.00, 61.00, 59.00, 0.10, 0.10, 0.10, 0.10, 0.10, 0.05, 1.50, 0.02, -1.00, 2.00, 0.50, 0, 0, 0, 0, 0, 0, 34),
 ('CUT35', 35, 64.00, 63.00, 62.00, 63.00, 61.00, 0.10, 0.10, 0.10, 0.10, 0.10, 0.05, 1.50, 0.02, -1.00, 2.00, 0.50, 0, 0, 0, 0, 0, 0, 35),
 ('CUT36', 36, 66.00, 65.00, 64.00, 65.00, 63.00, 0.10, 0.10, 0.10, 0.10, 0.10, 0.05, 1.50, 0.02, -1.00, 2.00, 0.50, 0, 0, 0, 0, 0, 0, 36),
 ('CUT37', 37, 56.00, 55.00, 54.00, 55.00, 53.00, 0.10, 0.10, 0.10, 0.10, 0.10, 0.05, 1.50, 0.02, -1.00, 2.00, 0.50, 0, 0, 0, 0, 0, 0, 37),
 ('CUT38', 38, 58.00, 57.00, 56.00, 57.00, 55.00, 0.10, 0.10, 0.10, 0.10, 0.10, 0.05, 1.50, 0.02, -1.00, 2.00, 0.50, 0, 0, 0, 0, 0, 0, 38),
 ('CUT39', 39, 60.00, 59.00, 58.00, 59.00, 57.00, 0.10, 0.10, 0.10, 0.10, 0.10, 0.05, 1.50, 0.02, -1.00, 2.00, 0.50, 0, 0, 0, 0, 0, 0, 39),
 ('CUT40', 40, 62.00, 61.00, 60.00, 61.00, 59.00, 0.10, 0.10, 0.10, 0.10, 0.10, 0.05, 1.50, 0.02, -1.00, 2.00, 0.50, 0, 0, 0, 0, 0, 0, 40);
INSERT INTO MSABONING (fldMSABoningGroupID, fldMSABoningGroupMCMin, fldMSABoningGroupMCMax, fldMSABoningGroupPHMin, fldMSABoningGroupPHMax,
 fldMSABoningGroupRFTMin, fldMSABoningGroupRFTMax, fldMSABoningGroupOSSMin, fldMSABoningGroupOSSMax, fldMSABoningGroupMinWeight, fldMSABoningGroupMaxWeight,
 fldMSABoningGroupEMAMin, fldMSABoningGroupEMAMax, fldMSABoningGroupEQSRef, fldMSABoningGroupDescription, fldMSABoningGroupLoinTempMin,
 fldMSABoningGroupLoinTempMax, fldMSABoningGroupActive, fldMSABoningGroupNo, fldMSABoningGroupBrand) VALUES
 (1, 5.00, 6.00, 5.30, 5.70, 3, 30, 100, 300, 150, 420, 40, 120, 1, 'Group 1', 2, 12, 1, '1', 0),
 (2, 4.00, 5.00, 5.30, 5.70, 3, 30, 100, 300, 150, 420, 40, 120, 1, 'Group 2', 2, 12, 1, '2', 0),
 (3, 3.00, 4.00, 5.30, 5.70, 3, 30, 100, 300, 150, 420, 40, 120, 1, 'Group 3', 2, 12, 1, '3', 0),
 (4, 2.00, 3.00, 5.30, 5.70, 3, 30, 100, 300, 150, 420, 40, 120, 1, 'Group 4', 2, 12, 1, '4', 0),
 (5, 1.00, 2.00, 5.30, 5.70, 3, 30, 100, 300, 150, 420, 40, 120, 1, 'Group 5', 2, 12, 1, '5', 0);
INSERT INTO MSABONINGDATA (fldMSABoningGroupID, fldMSAMuscleCode, fldMSAMuscleHangType, fldMSABoningDataMuscleGRL, fldMSABoningDataMuscleRST,
 fldMSABoningDataMuscleSFR, fldMSABoningDataMuscleTSL, fldMSABoningDataMuscleSC, fldMSABoningDataMuscleCN) VALUES
 (1, 'CUT01', 'AT', 500, NULL, NULL, NULL, NULL, NULL), (1, 'CUT02', 'AT', 500, NULL, NULL, NULL, NULL, NULL), (1, 'CUT03', 'AT', 500, NULL, NULL, NULL, NULL, NULL), (1, 'CUT04', 'AT', 500, NULL, NULL, NULL, NULL, NULL), (1, 'CUT05', 'AT', 500, NULL, NULL, NULL, NULL, NULL), (1, 'CUT06', 'AT', 500, NULL, NULL, NULL, NULL, NULL),
 (2, 'CUT01', 'AT', 400, NULL, NULL, NULL, NULL, NULL), (2, 'CUT02', 'AT', 400, NULL, NULL, NULL, NULL, NULL), (2, 'CUT03', 'AT', 400, NULL, NULL, NULL, NULL, NULL), (2, 'CUT04', 'AT', 400, NULL, NULL, NULL, NULL, NULL), (2, 'CUT05', 'AT', 400, NULL, NULL, NULL, NULL, NULL), (2, 'CUT06', 'AT', 400, NULL, NULL, NULL, NULL, NULL),
 (3, 'CUT01', 'AT', 300, NULL, NULL, NULL, NULL, NULL), (3, 'CUT02', 'AT', 300, NULL, NULL, NULL, NULL, NULL), (3, 'CUT03', 'AT', 300, NULL, NULL, NULL, NULL, NULL), (3, 'CUT04', 'AT', 300, NULL, NULL, NULL, NULL, NULL), (3, 'CUT05', 'AT', 300, NULL, NULL, NULL, NULL, NULL), (3, 'CUT06', 'AT', 300, NULL, NULL, NULL, NULL, NULL),
 (4, 'CUT01', 'AT', 200, NULL, NULL, NULL, NULL, NULL), (4, 'CUT02', 'AT', 200, NULL, NULL, NULL, NULL, NULL), (4, 'CUT03', 'AT', 200, NULL, NULL, NULL, NULL, NULL), (4, 'CUT04', 'AT', 200, NULL, NULL, NULL, NULL, NULL), (4, 'CUT05', 'AT', 200, NULL, NULL, NULL, NULL, NULL), (4, 'CUT06', 'AT', 200, NULL, NULL, NULL, NULL, NULL),
 (5, 'CUT01', 'AT', 100, NULL, NULL, NULL, NULL, NULL), (5, 'CUT02', 'AT', 100, NULL, NULL, NULL, NULL, NULL), (5, 'CUT03', 'AT', 100, NULL, NULL, NULL, NULL, NULL), (5, 'CUT04', 'AT', 100, NULL, NULL, NULL, NULL, NULL), (5, 'CUT05', 'AT', 100, NULL, NULL, NULL, NULL, NULL), (5, 'CUT06', 'AT', 100, NULL, NULL, NULL, NULL, NULL),
 (6, 'CUT01', 'AT', 999, NULL, NULL, NULL, NULL, NULL), (7, 'CUT01', 'AT', 999, NULL, NULL, NULL, NULL, NULL), (8, 'CUT01', 'AT', 999, NULL, NULL, NULL, NULL, NULL), (9, 'CUT01', 'AT', 999, NULL, NULL, NULL, NULL, NULL), (10, 'CUT01', 'AT', 999, NULL, NULL, NULL, NULL, NULL), (11, 'CUT01', 'AT', 999, NULL, NULL, NULL, NULL, NULL), (12, 'CUT01', 'AT', 999, NULL, NULL, NULL, NULL, NULL),
 (13, 'CUT01', 'AT', 999, NULL, NULL, NULL, NULL, NULL), (14, 'CUT01', 'AT', 999, NULL, NULL, NULL, NULL, NULL), (15, 'CUT01', 'AT', 999, NULL, NULL, NULL, NULL, NULL), (16, 'CUT01', 'AT', 999, NULL, NULL, NULL, NULL, NULL), (17, 'CUT01', 'AT', 999, NULL, NULL, NULL, NULL, NULL), (18, 'CUT01', 'AT', 999, NULL, NULL, NULL, NULL, NULL);
