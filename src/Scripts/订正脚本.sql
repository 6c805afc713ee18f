update DanJuHao set ZuiDaHao = (select 实际最大号 from tempdb..TST t where t.单据类型 = DanJuHao.DanJuLX) where DanJuLX in (select 单据类型 from tempdb..TST);
