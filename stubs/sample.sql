-- Sample company data for the menu stand-in (bash run.sh start): not real data. Three branches,
-- brands, items, customer and sales-person accounts, two profit centres, and sales and return
-- vouchers dated in the current month up to today.
insert into adbranches values (1, 'Main', 0), (2, 'North', 0), (3, 'South', 0);
insert into icitembrands values (1, 'Acme'), (2, 'Zenith');
insert into icitems values ('IT01', 'Electric kettle', 'PCS', 1), ('IT02', 'Toaster', 'PCS', 1),
    ('IT03', 'Blender', 'PCS', 2);
insert into glprofctrs values ('PC1', 'Retail', 0), ('PC2', 'Wholesale', 0);
insert into glaccts (brancode, acctcode, acctdesc, acctgroup, openamnt)
select b, a.code, a.descr, 'ASSETS', 0
from (values (1), (2), (3)) br(b),
     (values ('CUST01', 'Ali Traders'), ('CUST02', 'Bright Stores'),
             ('SP01', 'Sara Khan (sales)'), ('SP02', 'Omar Aziz (sales)')) a(code, descr);
create temporary table d as
    select greatest(date_trunc('month', current_date)::date, current_date - n) as day, n
    from generate_series(0, 5) n;
insert into glmast (brancode, vochtype, vochno, vochdate, corrcode, spercode, iscancel)
select v.b, v.t, v.no, d.day, v.cust, v.sp, 0
from (values (1, 'SLS', 'S-1001', 5, 'CUST01', 'SP01'), (1, 'CSL', 'C-2001', 3, 'CUST02', 'SP02'),
             (1, 'SRT', 'R-3001', 1, 'CUST01', 'SP01'), (2, 'SLS', 'S-1002', 4, 'CUST02', 'SP02'),
             (2, 'CSR', 'R-3002', 0, 'CUST02', 'SP02'), (3, 'SLS', 'S-1003', 2, 'CUST01', 'SP01'))
     v(b, t, no, n, cust, sp)
join d on d.n = v.n;
insert into ictran (brancode, vochtype, vochno, itemcode, qty, netamnt, staxamnt, costamnt, drcrsign, pctrdesc)
values (1, 'SLS', 'S-1001', 'IT01', 4, 460, 60, 280, -1, 'Retail'),
       (1, 'SLS', 'S-1001', 'IT03', 1, 230, 30, 150, -1, 'Retail'),
       (1, 'CSL', 'C-2001', 'IT02', 10, 1150, 150, 720, -1, 'Wholesale'),
       (1, 'SRT', 'R-3001', 'IT01', 1, 115, 15, 70, 1, 'Retail'),
       (2, 'SLS', 'S-1002', 'IT03', 3, 690, 90, 450, -1, 'Wholesale'),
       (2, 'CSR', 'R-3002', 'IT03', 1, 230, 30, 150, 1, 'Wholesale'),
       (3, 'SLS', 'S-1003', 'IT02', 2, 230, 30, 144, -1, 'Retail');
