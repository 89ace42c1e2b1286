-- Stand-in sample data for the SMS catalog (small, made up).
INSERT INTO Company (CompanyID, CompanyName, CompanyInactive, CompanyTruckRunNo, CompanyDeliveryPriority, CompanyRetailPriceLevel, CompanyIsSupplier, CompanySupplierCode) VALUES
 (1, 'Corner Butcher', 0, 1, 1, 2, 0, NULL), (2, 'City Grocer', 0, 2, 2, 1, 0, NULL), (3, 'Valley Packaging', 0, NULL, NULL, NULL, 1, 'SUP01'),
 (4, 'Hills Beef', 0, NULL, NULL, NULL, 1, 'SUP02'), (5, 'Closed Account', 1, 1, 9, 1, 0, NULL);
INSERT INTO Product (ProductID, ProductPLUCode, ProductEANBarcode, ProductDescription, ProductWeightBased, ProductLocationID, ProductInactive) VALUES
 (1, '1001', 931234500010, 'Beef Rump', 1, 1, 0),
 (2, '1002', 931234500027, 'Beef Striploin', 1, 1, 0),
 (3, '1003', 931234500034, 'Beef Mince 1kg', 0, 1, 0),
 (4, '1004', 931234500041, 'Beef Brisket', 1, 1, 0),
 (5, '1005', 931234500058, 'Pork Sausages 500g', 0, 2, 0);
INSERT INTO Orders (OrderID, CompanyID, OrderNo, OrderedDate, OrderCheckoutDate, OrderInstructions, OrderNote, OrderInactive, OrderHalfPackaged, OrderLocked,
 OrderLockDateTime, OrderPickup, OrderCartonCount, OrderHookCount) VALUES
 (1, 1, 'SO-1', '2024-06-01 10:00:00', '2024-06-03 00:00:00', 'Deliver before 7am', 'CARTONS: 0 HOOKS: 0', 0, 0, 0, NULL, 0, 0, 0),
 (2, 2, 'SO-2', '2024-06-01 11:00:00', '2024-06-03 00:00:00', 'Back door', 'CARTONS: 0 HOOKS: 0', 0, 0, 0, NULL, 0, 0, 0),
 (3, 1, 'SO-3', '2024-05-20 09:00:00', '2024-05-21 00:00:00', 'Done', 'CARTONS: 2 HOOKS: 0', 1, 0, 0, NULL, 0, 2, 0);
INSERT INTO OrdersDetails (OrderID, ProductID, OrderItemType, ItemQuantity, OrderItemWeight, OrderItemQuantity, OrderItemNote, ProductPick) VALUES
 (1, 1, 'SINGLE', 2, 0, 0, 'Trim well', 0), (1, 3, 'SINGLE', 10, 0, 0, '', 0), (1, 4, 'HOOK', 1, 0, 0, '', 0),
 (2, 2, 'SINGLE', 3, 0, 0, '', 0), (2, 5, 'SINGLE', 20, 0, 0, '', 0), (3, 1, 'SINGLE', 1, 12.4, 1, '', 1);
INSERT INTO Replenishment (ReplenishmentID, ReplenishmentNumber, ReplenishmentCompanyID, ReplenishmentSupplierCode, ReplenishmentDate, ReplenishmentRequiredDate,
 ReplenishmentReceived, OperatorCode, ReplenishmentNote, ReplenishmentInvoiceNumber, ReplenishmentBillTo, ReplenishmentShipTo, ReplenishmentShippingCost,
 ReplenishmentOtherCost, ReplenishmentIsActive, ReplenishmentIsCompleted, ReplenishmentIsExported, ReplenishmentIsLocked, ReplenishmentLockDatetime) VALUES
 ('6F9619FF-8B86-D011-B42D-00C04FC96401', 'PO-1001', 3, 'SUP01', '2024-06-01 00:00:00', '2024-06-03 00:00:00', '2024-06-03 06:30:00', 1, 'Packaging', 'INV-77', 'Plant', 'Plant', 0, 0, 1, 0, 0, 0, NULL),
 ('6F9619FF-8B86-D011-B42D-00C04FC96402', 'PO-1002', 4, 'SUP02', '2024-06-02 00:00:00', '2024-06-04 00:00:00', NULL, 1, 'Beef primals', '', 'Plant', 'Plant', 25, 0, 1, 0, 0, 0, NULL);
INSERT INTO OrderDetail (OrderDetailID, OrderID, ProductCode, OrderDetailsUnitPrice, OrderDetailsQTY, OrderDetailsQTYReceived, OrderDetailsQTYWeightReceived,
 OrderDetailsItemNote, OrderDetailsItemType, OrderDetailsItemWeightBase, OrderDetailsItemPicked, OrderDetailsItemTax, OrderDetailDate, OrderDetailComplete) VALUES
 ('6F9619FF-8B86-D011-B42D-00C04FC96411', '6F9619FF-8B86-D011-B42D-00C04FC96401', '1003', 11.00, 20, 0, 0, '', 'SINGLE', 0, 0, 1, '2024-06-01 00:00:00', 0),
 ('6F9619FF-8B86-D011-B42D-00C04FC96412', '6F9619FF-8B86-D011-B42D-00C04FC96401', '1005', 6.50, 40, 0, 0, '', 'SINGLE', 0, 0, 1, '2024-06-01 00:00:00', 0),
 ('6F9619FF-8B86-D011-B42D-00C04FC96421', '6F9619FF-8B86-D011-B42D-00C04FC96402', '1001', 24.50, 10, 0, 0, '', 'SINGLE', 1, 0, 1, '2024-06-02 00:00:00', 0),
 ('6F9619FF-8B86-D011-B42D-00C04FC96422', '6F9619FF-8B86-D011-B42D-00C04FC96402', '1002', 32.00, 6, 0, 0, '', 'SINGLE', 1, 0, 1, '2024-06-02 00:00:00', 0);
