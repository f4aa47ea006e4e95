-- The test table: regions, products and amounts, one row a sale.
DROP TABLE IF EXISTS sales;
CREATE TABLE sales (region varchar(20), product varchar(20), amount numeric(10,2), picture varchar(40));
INSERT INTO sales VALUES
  ('East', 'Apples', 120.50, 'dot.png'),
  ('East', 'Pears', -30.00, 'dot.png'),
  ('West', 'Apples', 0, 'dot.png'),
  ('West', 'Plums', 75.25, 'dot.png'),
  ('West', 'Pears', 10.00, 'dot.png');
DROP TABLE IF EXISTS audit;
CREATE TABLE audit (note varchar(40));
