-- Test data. The list: P01 on 2026-01-05 lists SO001 (open, 3 lines in all) and SO002 (cancelled);
-- SO003 (another product) and SO004 (another date) stay out of it. Confirm and approve: P03 on
-- 2026-02-01 lists SO005 and SO006. Cancel: P04 on 2026-03-01 lists SO007, which has P04 lines on
-- 2026-03-01 and 2026-03-02 and a P05 line. The browser: P06 on 2026-04-01 lists SO008.
INSERT INTO VS4TARN VALUES ('AR01', 'Somchai Co', 'Somchai');
INSERT INTO VS4TSO VALUES
  ('SO001', 'AR01', 'Somchai Co', '1 Main Rd', 'Room booking', '0812345678', 1234.5, 1, 0, 0, 0, 0),
  ('SO002', 'AR01', 'Somchai Co', '2 Side Rd', 'Late booking', '0899999999', 500, 0, 1, 1, 1, 1),
  ('SO003', 'AR01', 'Somchai Co', '3 Hill Rd', 'Other product', '', 10, 0, 0, 0, 0, 0),
  ('SO004', 'AR01', 'Somchai Co', '4 Lake Rd', 'Other date', '', 10, 0, 0, 0, 0, 0),
  ('SO005', 'AR01', 'Somchai Co', '5 Main Rd', 'Tour', '', 100, 0, 0, 0, 0, 0),
  ('SO006', 'AR01', 'Somchai Co', '6 Main Rd', 'Tour', '', 100, 0, 0, 0, 0, 0),
  ('SO007', 'AR01', 'Somchai Co', '7 Main Rd', 'Tour', '', 100, 0, 0, 0, 0, 0),
  ('SO008', 'AR01', 'Somchai Co', '8 River Rd', 'Boat trip', '0811111111', 80, 0, 1, 0, 0, 0);
INSERT INTO VS4TSOB VALUES
  ('SO001', 1, 'P01', 1000.5, '2026-01-05'), ('SO001', 2, 'P02', 200, '2026-01-05'),
  ('SO001', 3, 'P01', 34, '2026-01-06'), ('SO002', 1, 'P01', 500, '2026-01-05'),
  ('SO003', 1, 'P02', 10, '2026-01-05'), ('SO004', 1, 'P01', 10, '2026-01-06'),
  ('SO005', 1, 'P03', 100, '2026-02-01'), ('SO006', 1, 'P03', 100, '2026-02-01'),
  ('SO007', 1, 'P04', 40, '2026-03-01'), ('SO007', 2, 'P04', 40, '2026-03-02'),
  ('SO007', 3, 'P05', 20, '2026-03-01'), ('SO008', 1, 'P06', 80, '2026-04-01');
