-- Schema of the site's database (PostgreSQL, reached through the SQL Server stand-in in stubs/TdsServer).
-- citext: names compare without regard to case, as under SQL Server's default collation.
create extension citext;
create table admin (id serial primary key, user_name citext, user_password citext, user_level int);
create table user_inform (id serial primary key, user_name citext, user_department citext, user_address citext,
  user_telephone citext, user_age citext, user_sex citext, user_date timestamp, user_pppoed citext,
  user_password citext, user_count real, user_manger citext, user_memo text);
create table user_pppoe (id serial primary key, userid int, user_name citext, user_password citext,
  user_begindate timestamp, user_enddate timestamp, user_rate citext, order_count real, order_manager citext,
  user_mac_if boolean, user_mac citext, user_nasportid_if boolean, user_nasportid citext,
  user_framedipaddress_if boolean, user_framedipaddress citext, user_router_if boolean, user_stat int default 0);
create table order_pppoe (id serial primary key, order_name citext, order_password citext, order_service_day real,
  order_count real, order_mac_if boolean, order_router_if boolean, order_nasportid_if boolean, order_rate citext,
  order_stat citext, order_expire timestamp, order_create_time timestamp, order_manager citext);
create table user_order (id serial primary key, user_name citext, begin_date timestamp, day int, count real, rate citext);
create table product (id serial primary key, product_name citext, product_rate citext, product_count real,
  product_content text, product_images citext, product_time int);
create table rate (id serial primary key, daikuan citext, pool citext, ratedown citext);
create table nas (id serial primary key, ipaddress citext, address citext);
create table count_card (card_number citext primary key, card_pass citext, card_count real, card_enddate timestamp,
  card_stat citext, card_user citext, card_usedate timestamp);
create table user_countlog (id serial primary key, username citext, indate timestamp, manager citext, count real);
create table log (log_id serial primary key, log_user citext, log_date timestamp, log_content text);
create table datecontrol (id serial primary key);
-- The super administrator: admin / admin, the password stored as admin_Adminappend.md5(password, 32) stores it.
insert into admin (user_name, user_password, user_level) values ('admin', '21232f297a57a5a743894a0e4a801fc3', 0);
