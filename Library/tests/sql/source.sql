-- Source database of the tests: differs from target.sql in columns, texts and rows.
CREATE TABLE customers (id serial PRIMARY KEY, name varchar(50) NOT NULL, city varchar(30), balance numeric(10,2), notes text);
COMMENT ON COLUMN customers.name IS 'Customer name';
CREATE TABLE orders (order_id integer GENERATED ALWAYS AS IDENTITY PRIMARY KEY, customer_id integer REFERENCES customers (id), amount numeric(12,2) CHECK (amount >= 0));
CREATE TABLE "Products" (code char(4), price integer);
CREATE TABLE only_in_source (code char(3));
INSERT INTO customers (name, city) VALUES ('Ann', 'Oslo'), ('Bob', 'Rome'), ('Cid', 'Lima');
CREATE VIEW rich_customers AS SELECT name FROM customers WHERE balance > 1000;
CREATE FUNCTION order_total(c integer) RETURNS numeric LANGUAGE sql AS $$ SELECT sum(amount) FROM orders WHERE customer_id = c $$;
CREATE PROCEDURE clear_orders() LANGUAGE sql AS $$ DELETE FROM orders $$;
