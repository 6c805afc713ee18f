drop table if exists tempdb..TST;
create table tempdb..TST (单据类型 nvarchar(20), 记录最大号 int, 实际最大号 int);
insert into tempdb..TST select h.DanJuLX, h.ZuiDaHao, max(d.DanJuHao) from DanJuHao h join DanJu d on d.DanJuLX = h.DanJuLX group by h.DanJuLX, h.ZuiDaHao having max(d.DanJuHao) <> h.ZuiDaHao;
