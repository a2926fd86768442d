-- Stand-in data for the Oracle server: a few days of purchases and budgets, this year and the
-- same days last year, for a first look. Dates are taken relative to today.
INSERT INTO urtzm (kaisya, hiduke, tenpo, siire, bumon, sir_kosu, sir_dkei, yos_dkei)
SELECT 1, CAST(strftime('%Y%m%d', 'now', 'localtime', d.ofs, y.ofs) AS INTEGER), t.cd, s.cd, 10,
       s.cd / 10 + t.cd * 3 + d.n, (s.cd / 10 + t.cd * 3 + d.n) * 1000 * y.f, (s.cd / 10 + t.cd * 3) * 1100
FROM (SELECT '-0 days' AS ofs, 0 AS n UNION ALL SELECT '-1 days', 2 UNION ALL SELECT '-3 days', 4
      UNION ALL SELECT '-10 days', 1) d,
     (SELECT '+0 years' AS ofs, 1.0 AS f UNION ALL SELECT '-1 years', 0.9) y,
     (SELECT cd FROM tenpo WHERE kaisya = 1 AND cd <= 2) t,
     (SELECT cd FROM siire WHERE kaisya = 1 AND cd <= 200) s;
