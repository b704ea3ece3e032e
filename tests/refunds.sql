-- Test refunds: shop 3 is seen by staff role 2 only; each amount marks one refund.
INSERT INTO ProductLevel VALUES (3, 'Chiang Mai');
INSERT INTO StaffRoleAccess VALUES (2, 3);
INSERT INTO PrepaidRefund (ShopID, RefundDateTime, PrepaidCardNo, Amount) VALUES
  (1, '2026-02-28 23:59:59', 'C106', 600), (1, '2026-03-01 00:00:00', 'C101', 100), (1, '2026-03-02 23:59:59', 'C102', 200),
  (1, '2026-03-03 00:00:00', 'C103', 300), (2, '2026-03-02 12:00:00', 'C101', 400), (3, '2026-03-02 12:00:00', 'C105', 500);
