-- Shop-search categories for 批量增加店铺 (cats.mdb): name and the site's category id.
create table tblcats(catname varchar(100), value varchar(30));
insert into tblcats values('所有分类', '');
insert into tblcats values('女装/女士精品', '16');
insert into tblcats values('男装', '30');
insert into tblcats values('手机', '1512');
insert into tblcats values('数码相机/摄像机', '14');
