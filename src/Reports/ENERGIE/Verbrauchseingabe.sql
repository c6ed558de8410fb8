-- Verbrauchseingabe: the lines of the consumption entry vb_id of the meter zaehler_id.
select zae.zaehler_nr, zae.zaehler_name, v.jahr, v.zeit_von, v.zeit_bis, d.posnr, art.kurzname, art.name as artikel,
       art.mengeneinheit, d.menge, d.preis, d.mefaktor, d.menge * d.preis * d.mefaktor as betrag
from t_em_verbrauch v
join t_em_zaehler zae on zae.zaehler_id = v.zaehler_id
join t_em_verbrauch_detail d on d.vb_id = v.vb_id
left join t_em_artikel art on art.artikel_id = d.artikel_id
where v.vb_id = @vb_id and v.zaehler_id = @zaehler_id
order by d.posnr
