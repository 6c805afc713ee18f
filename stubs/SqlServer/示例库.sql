drop table if exists DanJuHao;
drop table if exists DanJu;
create table DanJuHao (DanJuLX nvarchar(20), ZuiDaHao int);
create table DanJu (DanJuLX nvarchar(20), DanJuHao int);
insert into DanJuHao values ('采购入库', 12), ('销售出库', 30), ('调拨单', 5);
insert into DanJu values ('采购入库', 1), ('采购入库', 15), ('销售出库', 20), ('销售出库', 25), ('调拨单', 3), ('调拨单', 5);
