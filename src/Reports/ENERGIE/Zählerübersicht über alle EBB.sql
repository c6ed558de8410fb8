-- Zählerübersicht über alle EBB: the meters of every EBB with their consumption and costs per year from the year jahr on.
select ebb.bezeichnung as ebb, zae.zaehler_nr, zae.zaehler_name, en.name as energietraeger, v.jahr,
       sum(v.gmeh) as verbrauch, sum(v.gmkonetto) as kosten_netto, sum(v.gmko) as kosten_brutto
from t_em_zaehler zae
join t_em_ebb ebb on ebb.ebb_id = zae.ebb_id
join t_em_verbrauch v on v.zaehler_id = zae.zaehler_id
left join t_em_energie en on en.ent_id = zae.energietraeger
where v.jahr >= cast(@jahr as integer)
group by ebb.bezeichnung, zae.zaehler_nr, zae.zaehler_name, en.name, v.jahr
order by ebb.bezeichnung, zae.zaehler_nr, v.jahr
