-- The rows the plug-in's code expects to find (fixed ids and lookup lists); a plain working set.

INSERT INTO t_em_tarif_gruppe (tgru_id, tarifgruppe) VALUES
    (1, 'Fernwärme'), (2, 'Öl/Gas'), (3, 'Holz/Kohle'), (10, 'Strom'), (20, 'Wasser/Kanal'), (30, 'Motoren');

-- Group rows have typbezeichnung = typgruppe; 3 is read as Landesstellen, 14 as a Sonderkrankenanstalt.
-- typ_id 1 stays free: the tree's root node has id 1.
INSERT INTO t_em_ebbtyp (typ_id, typbezeichnung, typgruppe, typkommentar) VALUES
    (2, 'Verwaltung', 'Verwaltung', ''),
    (3, 'Landesstellen', 'Verwaltung', ''),
    (4, 'Krankenanstalten', 'Krankenanstalten', ''),
    (14, 'Sonderkrankenanstalt', 'Krankenanstalten', '');

INSERT INTO t_em_lookup (type, short, long) VALUES
    ('Bereich', 'Landesstellen', 'Landesstellen'),
    ('Bereich', 'Sonderkrankenanstalten', 'Sonderkrankenanstalten'),
    ('Bereich', 'Personalwohnhäuser', 'Personalwohnhäuser'),
    ('BereichTarif', 'Landesstellen', 'Landesstellen'),
    ('BereichTarif', 'Sonderkrankenanstalten', 'Sonderkrankenanstalten'),
    ('BereichTarif', 'Personalwohnhäuser', 'Personalwohnhäuser'),
    ('MEFAKTOR', '1', 'einfach'),
    ('MEFAKTOR', '0,5', 'halb'),
    ('Mengeneh', 'kWh', 'Kilowattstunden'),
    ('Mengeneh', 'kW', 'Kilowatt'),
    ('Mengeneh', 'MWh', 'Megawattstunden'),
    ('Mengeneh', 'm³', 'Kubikmeter'),
    ('Mengeneh', 'l', 'Liter'),
    ('Mengeneh', 'kg', 'Kilogramm'),
    ('Mengeneh', 'Monat', 'Monat'),
    ('ME_VERGLEICH', 'kWh', 'Kilowattstunden'),
    ('ME_VERGLEICH', 'MWh', 'Megawattstunden'),
    ('ME_VERGLEICH', 'm³', 'Kubikmeter'),
    ('MWST', '0', '0 %'),
    ('MWST', '10', '10 %'),
    ('MWST', '20', '20 %'),
    ('ARTIKEL-ART', 'LA', 'Lager'),
    ('ARTIKEL-ART', 'ZD', 'Zählerstandsdifferenz'),
    ('ARTIKEL-ART', 'ZM', 'Zählermiete'),
    ('ARTIKEL-ART', 'ME', 'Menge'),
    ('ARTIKEL-ART', 'KO', 'Kosten'),
    ('ARTIKEL-ART', 'TA', 'Tage'),
    ('ARTIKEL-ART', 'MO', 'Monate'),
    ('ARTIKEL-ART', 'JA', 'Jahr'),
    ('ARTIKELUGRU', 'Arbeit', 'Arbeit'),
    ('ARTIKELUGRU', 'Leistung', 'Leistung'),
    ('ARTIKELUGRU', 'Grundpreis', 'Grundpreis'),
    ('WISO', 'W', 'Winter'),
    ('WISO', 'S', 'Sommer'),
    ('PreisFaktor', '1', 'ohne Faktor'),
    ('Branche', 'Energieversorger', 'Energieversorger'),
    ('Branche', 'Netzbetreiber', 'Netzbetreiber'),
    ('abteilung_OEN', '84.11', 'Allgemeine öffentliche Verwaltung'),
    ('abteilung_OEN', '86.10', 'Krankenhäuser');

-- ent_id 6 is gas (the supplier's calorific correction applies to it); en_art W heat, E electricity, WA water.
-- heizwert: kWh per unit, which the reports divide by when converting into a chosen unit (water has none: 1).
INSERT INTO t_em_energie (ent_id, name, kurzbez, einheit, en_art, gruppe, eh, heizwert) VALUES
    (1, 'Fernwärme', 'FW', 'kWh', 'W', 1, 'kWh', 1),
    (2, 'Heizöl', 'HÖ', 'l', 'W', 2, 'l', 10),
    (3, 'Holz', 'HO', 'kg', 'W', 3, 'kg', 4),
    (6, 'Erdgas', 'GA', 'm³', 'W', 2, 'm³', 10),
    (10, 'Strom', 'ST', 'kWh', 'E', 10, 'kWh', 1),
    (20, 'Wasser', 'WA', 'm³', 'WA', 20, 'm³', 1);

-- Supplier 2 is given to every new meter.
INSERT INTO t_em_versorger (versorger_id, name) VALUES (2, 'Standardversorger');

-- Emission definition 5 is the CO2 factor of the year comparison.
INSERT INTO t_em_emission_def (id, name, beschr, einheit) VALUES (5, 'CO2', 'CO2-Emissionen', 'kg/kWh');

-- Reference quantities: 1 heated floor area, 6 height (conversion factor), 10 collector area, 11 peak power.
INSERT INTO t_em_bezgr (bezgr_id, bezgr, bezgrname) VALUES
    (1, 'm2', 'beheizte Bruttogrundfläche'), (6, 'm', 'Geschosshöhe'), (10, 'KFL', 'Kollektorfläche'),
    (11, 'kWp', 'Spitzenleistung');

-- Article 1 is the article of generated consumption.
INSERT INTO t_em_artikel (artikel_id, gruppe, kurzname, name, mengeneinheit, me_vergleich, art, mwst, faktor) VALUES
    (1, 20, 'VB', 'Verbrauch', 'm³', 'm³', 'ME', 10, 1);

INSERT INTO t_em_energieflaechen_bereiche (autoid, bereich) VALUES (1, 'beheizte Fläche');

INSERT INTO t_em_hgt_orte (adrhg, bezirk, monatswerte) VALUES ('Linz-Stadt-60 (bis 2017 Linz)', 'Linz', 'JA');

-- New rows get ids above the fixed ones.
SELECT setval(pg_get_serial_sequence('t_em_ebbtyp', 'typ_id'), (SELECT max(typ_id) FROM t_em_ebbtyp));
SELECT setval(pg_get_serial_sequence('t_em_energie', 'ent_id'), (SELECT max(ent_id) FROM t_em_energie));
SELECT setval(pg_get_serial_sequence('t_em_versorger', 'versorger_id'), (SELECT max(versorger_id) FROM t_em_versorger));
SELECT setval(pg_get_serial_sequence('t_em_emission_def', 'id'), (SELECT max(id) FROM t_em_emission_def));
SELECT setval(pg_get_serial_sequence('t_em_bezgr', 'bezgr_id'), (SELECT max(bezgr_id) FROM t_em_bezgr));
SELECT setval(pg_get_serial_sequence('t_em_artikel', 'artikel_id'), (SELECT max(artikel_id) FROM t_em_artikel));
