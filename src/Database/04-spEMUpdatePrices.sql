-- spEMUpdatePrices(Jahr) ("Preise nachziehen"): re-prices the consumption lines of that year from
-- t_em_tarif_preise as the consumption entry does (FVerbrauchEdit): prices of the line's article, for
-- the supplier or any (0), for the tariff when the article has prices of that tariff (else also 0),
-- for the meter when it has prices of that meter (else also 0), whose period holds the line's start
-- or end (yyyyMMdd; an end shorter than 8 is open); a meter price beats a supplier price beats any
-- other, a later start beats an earlier; price = preis * preisfaktor unless the factor is 0 or NULL.
-- Lines without such a price keep theirs. Then each consumption's totals: gmkonetto = sum of
-- menge * preis * mefaktor, gmko = that plus VAT where the article's mwst > 1, gmeh = quantity of the
-- counted lines (vmenge = 1) times the tariff's fo_vergleich.
CREATE PROCEDURE spemupdateprices(jahr integer) LANGUAGE plpgsql AS $$
BEGIN
    UPDATE t_em_verbrauch_detail d SET preis = coalesce((
        SELECT CASE WHEN tp.preisfaktor IS NULL OR tp.preisfaktor = 0 THEN tp.preis
                    ELSE tp.preis * tp.preisfaktor END
        FROM t_em_tarif_preise tp
        WHERE tp.artikel_id = d.artikel_id
          AND tp.versorger_id IN (0, v.versorger_id)
          AND (tp.tarif_id = v.tarif_id OR tp.tarif_id = 0 AND NOT EXISTS (
                  SELECT 1 FROM t_em_tarif_preise x WHERE x.artikel_id = d.artikel_id AND x.tarif_id = v.tarif_id
                     AND (coalesce(v.versorger_id, 0) <= 0 OR x.versorger_id = v.versorger_id)))
          AND (tp.zaehler_id = v.zaehler_id OR tp.zaehler_id = 0 AND NOT EXISTS (
                  SELECT 1 FROM t_em_tarif_preise x WHERE x.artikel_id = d.artikel_id AND x.zaehler_id = v.zaehler_id))
          AND (left(d.zeit_von, 8) BETWEEN left(coalesce(tp.zeit_von, ''), 8) AND
                  CASE WHEN length(coalesce(tp.zeit_bis, '')) < 8 THEN '99999999' ELSE left(tp.zeit_bis, 8) END
            OR left(d.zeit_bis, 8) BETWEEN left(coalesce(tp.zeit_von, ''), 8) AND
                  CASE WHEN length(coalesce(tp.zeit_bis, '')) < 8 THEN '99999999' ELSE left(tp.zeit_bis, 8) END)
        ORDER BY tp.zaehler_id = v.zaehler_id DESC, tp.versorger_id = v.versorger_id DESC, tp.zeit_von DESC
        LIMIT 1), d.preis)
    FROM t_em_verbrauch v
    WHERE d.vb_id = v.vb_id AND v.jahr = spemupdateprices.jahr;

    UPDATE t_em_verbrauch v
    SET gmkonetto = round(s.netto::numeric, 2),
        gmko = round((s.netto + s.mwst)::numeric, 2),
        gmeh = coalesce(round((s.menge * (SELECT t.fo_vergleich FROM t_em_tarif t WHERE t.tarif_id = v.tarif_id))::numeric, 3), v.gmeh)
    FROM (SELECT d.vb_id,
                 sum(coalesce(d.menge * d.preis * d.mefaktor, 0)) AS netto,
                 sum(CASE WHEN a.mwst > 1 THEN coalesce(d.menge * d.preis * a.mwst * d.mefaktor / 100, 0) ELSE 0 END) AS mwst,
                 sum(CASE WHEN d.vmenge = 1 THEN coalesce(d.menge, 0) ELSE 0 END) AS menge
          FROM t_em_verbrauch_detail d LEFT JOIN t_em_artikel a ON a.artikel_id = d.artikel_id
          GROUP BY d.vb_id) s
    WHERE s.vb_id = v.vb_id AND v.jahr = spemupdateprices.jahr;
END$$;
