-- Schema of the site's database (PostgreSQL, reached through the SQL Server stand-in in stubs/TdsServer).
create table admin (id serial primary key, user_name varchar(50), user_password varchar(50), user_level int);
create table user_inform (id serial primary key, user_name varchar(50), user_department varchar(200), user_address varchar(200),
  user_telephone varchar(50), user_age varchar(20), user_sex varchar(10), user_date timestamp, user_pppoed varchar(50),
  user_password varchar(50), user_count real, user_manger varchar(50), user_memo text);
create table user_pppoe (id serial primary key, userid int, user_name varchar(50), user_password varchar(50),
  user_begindate timestamp, user_enddate timestamp, user_rate varchar(50), order_count real, order_manager varchar(50),
  user_mac_if boolean, user_mac varchar(50), user_nasportid_if boolean, user_nasportid varchar(50),
  user_framedipaddress_if boolean, user_framedipaddress varchar(50), user_router_if boolean, user_stat int default 0);
create table order_pppoe (id serial primary key, order_name varchar(50), order_password varchar(50), order_service_day real,
  order_count real, order_mac_if boolean, order_router_if boolean, order_nasportid_if boolean, order_rate varchar(50),
  order_stat varchar(20), order_expire timestamp, order_create_time timestamp, order_manager varchar(50));
create table user_order (id serial primary key, user_name varchar(50), begin_date timestamp, day int, count real, rate varchar(50));
create table product (id serial primary key, product_name varchar(50), product_rate varchar(50), product_count real,
  product_content text, product_images varchar(200), product_time int);
create table rate (id serial primary key, daikuan varchar(50), pool varchar(50), ratedown varchar(50));
create table nas (id serial primary key, ipaddress varchar(50), address varchar(200));
create table count_card (card_number varchar(50) primary key, card_pass varchar(50), card_count real, card_enddate timestamp,
  card_stat varchar(10), card_user varchar(50), card_usedate timestamp);
create table user_countlog (id serial primary key, username varchar(50), indate timestamp, manager varchar(50), count real);
create table log (log_id serial primary key, log_user varchar(50), log_date timestamp, log_content text);
create table datecontrol (id serial primary key);
-- The super administrator: admin / admin, the password stored as admin_Adminappend.md5(password, 32) stores it.
insert into admin (user_name, user_password, user_level) values ('admin', '21232f297a57a5a743894a0e4a801fc3', 0);
