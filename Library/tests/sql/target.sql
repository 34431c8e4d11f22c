-- Target database of the tests: differs from source.sql in columns, texts and rows.
CREATE TABLE customers (id integer PRIMARY KEY, name varchar(80), city varchar(30), balance float, email varchar(100));
COMMENT ON COLUMN customers.name IS 'Name';
CREATE TABLE orders (order_id integer GENERATED ALWAYS AS IDENTITY PRIMARY KEY, customer_id integer REFERENCES customers (id), amount numeric(12,2) CHECK (amount >= 0));
CREATE TABLE products (code char(4), price integer);
CREATE TABLE only_in_target (code char(3));
INSERT INTO customers (id, name, city) VALUES (1, 'Ann', 'Oslo');
CREATE VIEW rich_customers AS SELECT name FROM customers WHERE balance > 5000;
CREATE FUNCTION order_total(c integer) RETURNS numeric LANGUAGE sql AS $$ SELECT sum(amount) * 2 FROM orders WHERE customer_id = c $$;
CREATE PROCEDURE clear_orders() LANGUAGE sql AS $$ DELETE FROM orders WHERE amount = 0 $$;
