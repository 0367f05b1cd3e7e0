-- Schema of the program's database (YomiSEO.accdb, an SQLite file here) and its data for the start.
create table activate (id integer primary key, key_code text, ser text);
create table regist_info (id integer primary key, r_name text, r_mail text, r_pass1 text, r_pass2 text, r_url text, r_link_url text, r_title text, r_banner_url text, r_information text, r_keyword text, r_add_category text, r_message text);
create table url (id integer primary key, url text, status integer default 0, fileid integer default 1);

insert into activate (id, key_code, ser) values (1, null, null);
insert into regist_info (id, r_name, r_mail, r_pass1, r_pass2, r_url, r_link_url, r_title, r_banner_url, r_information, r_keyword, r_add_category, r_message)
values (1, '山田太郎', 'taro@example.com', 'pass1234', 'pass1234', 'http://www.example.com/', 'http://www.example.com/link/', '山田のホームページ', 'http://www.example.com/banner.gif', '山田の趣味のページです。', '趣味 日記', '日記', 'よろしくお願いします。');
-- url: the stand-in site's addresses, TripleDES-encrypted and stored as Base64 as Regist_Exec reads them.
insert into url (id, url, status, fileid) values (1, 'JSXdLvW7AmFZPv3ZLkPWVbjnj+EpVuwjpu4v0OzidwNlKGFkxS/VJg==', 0, 1);
insert into url (id, url, status, fileid) values (2, 'JSXdLvW7AmF4pCRoxdnVV+wfN8zMRuloZEsPi2oNEYMeMtwwLstNww==', 0, 1);
insert into url (id, url, status, fileid) values (3, 'JSXdLvW7AmHV6yI5ZuQK7jfB1xrJ8/PHONuBK/9SvTzizsRKA/LRWA==', 0, 2);
insert into url (id, url, status, fileid) values (4, 'JSXdLvW7AmHjN6rbKHhiK7d1fy63yEGRyHzPMDgZhmArtmVDLI3R3Q==', 0, 2);
