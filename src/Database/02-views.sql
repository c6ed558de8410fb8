-- Views the plug-in reads.

-- Consumption summed per unit, meter and year; t = 1 per meter and year (Sum(T) counts meters).
CREATE VIEW q_su_vb AS
SELECT v.ebb_id, v.zaehler_id, v.jahr, sum(v.gmko) AS gmko, sum(v.gmkonetto) AS gmkonetto,
       sum(v.gmeh) AS gmeh, sum(v.tage) AS tage, 1 AS t, e.en_art
FROM t_em_verbrauch v
JOIN t_em_zaehler z ON z.zaehler_id = v.zaehler_id
LEFT JOIN t_em_energie e ON e.ent_id = z.energietraeger
GROUP BY v.ebb_id, v.zaehler_id, v.jahr, e.en_art;

-- The same for the meters that count for the energy key figure (zaehl_ja = 'J').
CREATE VIEW q_su_vb_ekz AS
SELECT q.* FROM q_su_vb q JOIN t_em_zaehler z ON z.zaehler_id = q.zaehler_id WHERE z.zaehl_ja = 'J';

-- A meter's tariff articles read as meter-reading differences (art 'ZD').
CREATE VIEW q_zd_artikel AS
SELECT z.zaehler_id, z.zaehler_name, a.artikel_id, a.kurzname, a.name, a.mengeneinheit, a.art
FROM t_em_zaehler z
JOIN t_em_tarif_artikel ta ON ta.tarif_id = z.tarif_id
JOIN t_em_artikel a ON a.artikel_id = ta.artikel_id
WHERE a.art = 'ZD';
