-- Zählerübersicht: the meters of the EBB ebbid with their consumption and costs per year from the year jahr on.
select zae.zaehler_nr, zae.zaehler_name, en.name as energietraeger, v.jahr,
       sum(v.gmeh) as verbrauch, sum(v.gmkonetto) as kosten_netto, sum(v.gmko) as kosten_brutto
from t_em_zaehler zae
join t_em_verbrauch v on v.zaehler_id = zae.zaehler_id
left join t_em_energie en on en.ent_id = zae.energietraeger
where zae.ebb_id = @ebbid and v.jahr >= cast(@jahr as integer)
group by zae.zaehler_nr, zae.zaehler_name, en.name, v.jahr
order by zae.zaehler_nr, v.jahr
