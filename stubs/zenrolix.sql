-- Stand-in for the shop database: only the tables and columns that the report query names.
CREATE DATABASE IF NOT EXISTS zenrolix;
USE zenrolix;
CREATE TABLE IF NOT EXISTS shipments (id INT PRIMARY KEY, assoc_entity VARCHAR(32), assoc_entity_id INT,
  source VARCHAR(32), destination VARCHAR(32), status VARCHAR(32), ship_date DATETIME, tracking_num VARCHAR(64),
  custom_carrier_code INT);
CREATE TABLE IF NOT EXISTS order_data (order_num INT PRIMARY KEY, stamp DATETIME, billing_contact_id INT,
  shipping_cost DECIMAL(12,2), cancelled CHAR(1));
CREATE TABLE IF NOT EXISTS contacts (id INT PRIMARY KEY, company VARCHAR(128), first_name VARCHAR(64),
  last_name VARCHAR(64), address_line_1 VARCHAR(128), city VARCHAR(64), state_id INT, postal_code VARCHAR(16),
  date_of_birth DATE);
CREATE TABLE IF NOT EXISTS states (id INT PRIMARY KEY, state_code VARCHAR(8));
CREATE TABLE IF NOT EXISTS shipment_boxes (id INT PRIMARY KEY, shipment_id INT);
CREATE TABLE IF NOT EXISTS shipment_box_inventory (shipment_box_id INT, inventory_id INT);
CREATE TABLE IF NOT EXISTS inventory (id INT PRIMARY KEY, inventory_id INT, inventory_location_id INT,
  assoc_entity_id INT, shipping_weight DECIMAL(10,2));
CREATE TABLE IF NOT EXISTS order_items (id INT PRIMARY KEY, order_num INT, model_id INT, channel_id INT,
  base_price DECIMAL(12,2), quantity INT, sales_tax_total DECIMAL(12,2));
CREATE TABLE IF NOT EXISTS channels (id INT PRIMARY KEY, label VARCHAR(64));
CREATE TABLE IF NOT EXISTS models (id INT PRIMARY KEY, name VARCHAR(128), part_num VARCHAR(64), type VARCHAR(8),
  manufacturer_id INT);
CREATE TABLE IF NOT EXISTS manufacturers (id INT PRIMARY KEY, name VARCHAR(128));
CREATE TABLE IF NOT EXISTS custom_wine_data (model_id INT, custom_alcohol_content VARCHAR(16),
  custom_wine_type VARCHAR(8), custom_bottle_size INT, custom_appellation INT, custom_vintage INT);
CREATE TABLE IF NOT EXISTS custom_wine_multi_pack_data (model_id INT, custom_alcohol_content VARCHAR(16),
  custom_wine_type VARCHAR(8), custom_bottle_size INT, custom_appellation INT, custom_vintage INT, custom_pack INT);
CREATE TABLE IF NOT EXISTS custom_food_data (model_id INT);
CREATE TABLE IF NOT EXISTS inventory_types (label VARCHAR(64), custom_ttb_number VARCHAR(32));
CREATE TABLE IF NOT EXISTS order_item_shipping_details (ordered_item_id INT, order_shipping_detail_id INT);
CREATE TABLE IF NOT EXISTS order_shipping_details (id INT PRIMARY KEY, shipping_contact_id INT);
CREATE TABLE IF NOT EXISTS carrier_shipping_methods (id INT PRIMARY KEY, type VARCHAR(32));
CREATE TABLE IF NOT EXISTS custom_bottle_size_values (id INT PRIMARY KEY, value VARCHAR(32));
CREATE TABLE IF NOT EXISTS custom_appellation_values (id INT PRIMARY KEY, value VARCHAR(64));
CREATE TABLE IF NOT EXISTS custom_vintage_values (id INT PRIMARY KEY, value VARCHAR(16));
CREATE TABLE IF NOT EXISTS custom_pack_values (id INT PRIMARY KEY, value VARCHAR(16));
CREATE TABLE IF NOT EXISTS order_item_adjustments (order_item_id INT);
CREATE TABLE IF NOT EXISTS accounting_summary_item (assoc_entity VARCHAR(32), assoc_entity_id INT,
  quantity INT, promotions DECIMAL(12,2), adjustments DECIMAL(12,2));
