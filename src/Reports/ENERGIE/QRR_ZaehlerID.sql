-- QRR_ZaehlerID: one label per meter of the EBB ebbid (the caller adds the QR code of each meter).
select zae.zaehler_id, zae.zaehler_nr, zae.zaehler_name, ebb.bezeichnung as ebb, en.name as energietraeger
from t_em_zaehler zae
join t_em_ebb ebb on ebb.ebb_id = zae.ebb_id
left join t_em_energie en on en.ent_id = zae.energietraeger
where zae.ebb_id = @ebbid
order by zae.zaehler_nr
