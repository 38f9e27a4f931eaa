' Seeds the Stati reference table with a fixed list of states and territories, then fills in a
' short code for each one. CaricaStartStati calls CreaTabelle.CaricaDati once per state. Every
' call names the same table and the same three columns, so only the quoted value text changes from
' call to call. After the last call, one UPDATE sent through cn_Synchro fills the Code column,
' which no insert names, by matching IdNazionaleStato. The order matters: the update only reaches
' rows already in the table, so a state added after it would not get a Code from it.
Partial Module InserisciValoriDiBase


    ''' <summary>
    ''' Fills the Stati table with one row per call. Each row holds a name, a three-letter country
    ''' code and a currency value. The column list is repeated on every call and must stay in the
    ''' same order as the three quoted values: name, country code, currency. This method does not
    ''' check for rows already present, so any guard against a second run has to come from
    ''' CaricaDati or from the caller.
    ''' </summary>
    Sub CaricaStartStati()

        'TABELLA degli stati
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Italy', 'ITA','Euro'")
        ' For example, this call gives DescStato = Albania, IdNazionaleStato = ALB, IsoValuta =
        ' ALL. The leading space in the value text lies outside the quotes, so it does not become
        ' part of the stored name.
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Albania', 'ALB','ALL'")
        ' Most euro rows store the word Euro here rather than a three-letter code, while San
        ' Marino further down stores EUR. IsoValuta is therefore not always three letters, and a
        ' search for the euro has to match both spellings.
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Andorra', 'AND','Euro'")
        ' Austria shows the path every row takes. CaricaDati receives it here, and the UPDATE
        ' after the last row turns AUT into AT in Code. If IdNazionaleStato on a row like this is
        ' edited without changing the matching WHEN branch, that row's Code comes out null,
        ' because the CASE has no ELSE.
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Austria', 'AUT','Euro'")
        ' DescStato is mostly Italian, as in Belgio. Italy, Netherlands, Belarus, Latvia, Bouvet
        ' Island and Christmas Island are English, so sorting or matching by name cannot assume
        ' one language.
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Belgio', 'BEL','Euro'")
        ' BGR maps to BG in the Code update. Sharing the first two letters is common but is not a
        ' rule the update relies on, since every pair is spelled out in its own branch.
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Bulgaria', 'BGR','BGN'")
        ' NULL sits inside the quotes, so it is stored as the four-letter text and not as a
        ' database null. Every row here without a currency uses this form, so a test for a missing
        ' currency has to compare against that text. Names that need an apostrophe use a backtick
        ' instead, because a bare apostrophe would close the single-quoted literal early.
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Citta` del Vaticano', 'VAT','NULL'")
        ' Danimarca and the Faeroer row below store the same DKK value, yet DNK and FRO map to DK
        ' and FO. A shared currency never merges two rows' codes.
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Danimarca', 'DNK','DKK'")
        ' Dependent islands carry their kind in a trailing bracket, as in Faeroer (isole) or Man
        ' (isola). The distinctive word comes first, so an alphabetical sort files them under that
        ' word and not under isole.
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Faeroer (isole)', 'FRO','DKK'")
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Finlandia', 'FIN','Euro'")
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Francia', 'FRA','Euro'")
        ' Germania is the Italian name, while IdNazionaleStato holds DEU. Code and name do not
        ' share a first letter, so a lookup by code must use the stored triple and not one derived
        ' from DescStato.
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Germania', 'DEU','Euro'")
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Gibilterra', 'GIB','GIP'")
        ' GBP is stored again for South Georgia And South Sandwich Islands near the end. GBR maps
        ' to GB in the Code update.
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Gran Bretagna e Irlanda del Nord', 'GBR','GBP'")
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Grecia', 'GRC','Euro'")
        ' IRL becomes IE in the Code update, not IR, which Iran's IRN takes. The short code cannot
        ' be formed by cutting the triple short, so the update needs an explicit branch for each
        ' code.
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Irlanda (Eire)', 'IRL','Euro'")
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Islanda', 'ISL','ISK'")
        ' Liechtenstein and Svizzera both store CHF, and their codes LIE and CHE map to LI and CH.
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Liechtenstein', 'LIE','CHF'")
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Lussemburgo', 'LUX','Euro'")
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Malta', 'MLT','MTL'")
        ' Man (isola) has no currency, yet it still gets the Code IM. The update reads only
        ' IdNazionaleStato and never looks at IsoValuta.
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Man (isola)', 'IMN','NULL'")
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Monaco', 'MCO','Euro'")
        ' NOK is stored again for Bouvet Island near the end, whose BVT code maps to BV.
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Norvegia', 'NOR','NOK'")
        ' Netherlands sits between Norvegia and Polonia, so rows are not inserted in alphabetical
        ' order in either language. Nothing in this method sorts them, and a listing that needs an
        ' order must ask for it.
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Netherlands', 'NLD','Euro'")
        ' Polonia Repubblica puts the form of state after the name, as do Ceca, Slovacca,
        ' Dominicana, Sudafricana, Centrafricana and Palau. Only Repubblica Democratica del Congo
        ' starts with the word, so a prefix search on Repubblica finds just that row.
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Polonia Repubblica', 'POL','PLN'")
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Portogallo', 'PRT','Euro'")
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Romania', 'ROU','RON'")
        ' SMR maps to SM in the Code update, so San Marino gets a short code like its neighbours
        ' even though its currency text differs from theirs.
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'San Marino', 'SMR','EUR'")
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Spagna', 'ESP','Euro'")
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Svezia', 'SWE','SEK'")
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Svizzera', 'CHE','CHF'")
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Ungheria', 'HUN','HUF'")

        ' This second block has no blank-line or comment marker of its own beyond the gap above.
        ' Like the first block, it carries no numeric code after the rows.
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Ucraina', 'UKR','UAH'")
        ' Ucraina, just above, maps UKR to UA, and Moldova maps MDA to MD. The second letter of
        ' the short code is not always the second letter of the triple.
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Moldova', 'MDA','MDL'")
        ' EST maps to EE in the Code update, which is again not a two-letter prefix of the triple.
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Estonia', 'EST','EEK'")
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Lituania', 'LTU','LTL'")
        ' Tagikistan has no usable currency value but keeps its code TJK, which becomes TJ. Rows
        ' without a currency still take part in any lookup by country code.
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Tagikistan', 'TJK','NULL'")
        ' The country code and the currency code are both MKD here. The two columns draw on
        ' separate code lists that share some letter triples, as BTN and SSD show further down, so
        ' a lookup by code must name the column it searches.
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Macedonia', 'MKD','MKD'")
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Croazia', 'HRV','HRK'")
        ' SVN becomes SI, not SV, because El Salvador's SLV maps to SV. If the codes were derived
        ' by cutting the triple short, these two rows would collide.
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Slovenia', 'SVN','SIT'")
        ' TKM maps to TM. Like Tagikistan, this row carries no usable currency value.
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Turkemenistan', 'TKM','NULL'")
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Bosnia ed Erzegovina', 'BIH','BAM'")
        ' The bracket in Russia (Federazione Russa) is part of DescStato, so matching the plain
        ' word Russia needs a pattern search and not equality. RUS maps to RU.
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Russia (Federazione Russa)', 'RUS','RUB'")
        ' SVK maps to SK and not SV, which El Salvador already holds. CZE on the next row maps to
        ' CZ.
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Slovacca Repubblica', 'SVK','SKK'")
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Ceca Repubblica', 'CZE','CZK'")

        'Tra parentesi l'ISO 3166-1 numeric country code
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Afghanistan', 'AFG','AFN'")
        ' The bracketed number after each row is only a comment. The column list has no field for
        ' it, so it never reaches the table, and a row added without it loses nothing stored.
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Arabia Saudita', 'SAU','SAR'")  '(682)
        ' SAU maps to SA in the Code update, and BHR on the next row maps to BH.
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Bahrein', 'BHR','BHD'")  '(048)
        ' The update rewrites only Code, taken from IdNazionaleStato, so this row ends with Code
        ' BT while IsoValuta stays BTN.
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Bhutan', 'BTN','BTN'")  '(064)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Brunei', 'BRN','BND'")  '(096)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Cambogia', 'KHM','KHR'")  '(116)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Sri Lanka', 'LKA','LKR'")  '(144)
        ' CHN maps to CN while the currency is CNY. Cina Repubblica Popolare and Congo Repubblica
        ' Popolare both put Repubblica Popolare after the name.
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Cina Repubblica Popolare', 'CHN','CNY'")  '(156)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Cipro', 'CYP','NULL'")  '(196)
        ' AUD is stored here and for Australia, Nauru, Norfolk, Kiribati, Tuvalu and Christmas
        ' Island. CCK maps to CC.
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Cocos (isole)', 'CCK','AUD'")  '(166)
        ' KOR maps to KR, and PRK on the next row maps to KP. The two Korea rows differ in both
        ' codes and cannot be told apart by the word Corea alone.
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Corea del Sud', 'KOR','KRW'")  '(410)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Corea del Nord', 'PRK','KPW'")  '(408)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Emirati Arabi Uniti', 'ARE','AED'")   '(784)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Filippine', 'PHL','PHP'")  '(608)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Taiwan', 'TWN','TWD'")  '(158)
        ' Gaza (territorio di) has no usable currency value, while PSE maps to PS in the Code
        ' update.
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Gaza (territorio di)', 'PSE','NULL'")  '(275)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Giappone', 'JPN','JPY'")  '(392)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Giordania', 'JOR','JOD'")  '(400)
        ' HKG maps to HK, but MAC further down maps to MO, so neighbouring territories do not
        ' follow one pattern.
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Hong Kong', 'HKG','HKD'")  '(344)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'India', 'IND','INR'")   '(356)
        ' IDN maps to ID, and IND on the row above maps to IN. Two triples built from the same
        ' letters give different short codes, so each needs its own branch.
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Indonesia', 'IDN','IDR'")   '(360)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Iran', 'IRN','IRR'")  '(364)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Iraq', 'IRQ','IQD'")  '(368)
        ' ISR maps to IL, and L is not one of the triple's letters.
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Israele', 'ISR','ILS'")   '(376)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Kuwait', 'KWT','KWD'")  '(414)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Laos', 'LAO','LAK'")  '(418)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Libano', 'LBN','LBP'")  '(422)
        ' MAC becomes MO in the Code update. Neither the O nor the order follows from the triple,
        ' so only the explicit branch gives this value.
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Macao', 'MAC','MOP'")  '(446)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Maldive', 'MDV','MVR'")  '(462)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Mongolia', 'MNG','MNT'")   '(496)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Nepal', 'NPL','NPR'")  '(524)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Oman', 'OMN','OMR'")  '(512)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Pakistan', 'PAK','PKR'")  '(586)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Qatar', 'QAT','QAR'")  '(634)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Siria', 'SYR','SYP'")  '(760)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Thailandia', 'THA','THB'")  '(764)
        ' Timor (isola) has no usable currency value, and TLS maps to TL.
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Timor (isola)', 'TLS','NULL'")  '(626)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Turchia', 'TUR','TRY'")  '(792)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Yemen', 'YEM','YER'") ' (887)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Malaysia', 'MYS','MYR'")  '(458)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Singapore', 'SGP','SGD'")   '(702)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Bangladesh', 'BGD','BDT'")   '(050)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Vietnam', 'VNM','VND'") '  (704)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Armenia', 'ARM','AMD'")  '(051)
        ' AZE maps to AZ. The currency text AZM is stored as written and is never checked against
        ' any list in this method.
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Azerbaijan', 'AZE','AZM'")  '(031)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Georgia', 'GEO','GEL'")  '(268)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Kazakistan', 'KAZ','KZT'")  '(398)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Kirghizistan', 'KGZ','KGS'")  '(417)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Uzbekistan', 'UZB','UZS'")  '(860)
        ' From here on the rows are mostly African states and territories.
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Namibia', 'NAM','NAD'")  '(516)
        ' DZA maps to DZ, and AGO on the next row maps to AO, another short code that skips a
        ' letter of the triple.
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Algeria', 'DZA','DZD'")  '(012)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Angola', 'AGO','AOA'")  '(024)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Burundi', 'BDI','BIF'") '  (108)
        ' XAF is stored for Cameroon, Centrafricana, Ciad, Congo, Gabon and Guinea Equatoriale.
        ' The same holds for XOF, XCD, XPF, USD, AUD, NZD and Euro across other rows, so IsoValuta
        ' is not unique and a lookup by currency can return several states.
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Cameroon', 'CMR','XAF'") '  (120)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Capo Verde', 'CPV','CVE'")  '(132)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Centrafricana Repubblica', 'CAF','XAF'") '  (140)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Ciad', 'TCD','XAF'") '  (148)
        ' COM becomes KM in the Code update, so the short code for Comore starts with a letter its
        ' triple does not contain.
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Comore', 'COM','KMF'")  '(174)
        ' COG maps to CG. Repubblica Democratica del Congo near the end uses COD, which maps to
        ' CD, so the two Congo rows differ only in the last letter of their triple.
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Congo Repubblica Popolare', 'COG','XAF'") '(178)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Costa di Avorio', 'CIV','XOF'")   '(384)
        ' BEN maps to BJ, a short code whose second letter is not in the triple.
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Benin', 'BEN','XOF'") '  (204)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Etiopia', 'ETH','ETB'")   '(231)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Gabon', 'GAB','XAF'")  '(266)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Gambia', 'GMB','GMD'")  '(270)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Ghana', 'GHA','GHC'")  '(288)
        ' GNB maps to GW, and GNQ on the next row maps to GQ. The update also has a GIN branch
        ' that matches no row inserted here, so that branch changes nothing unless such a row is
        ' already in Stati.
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Guinea Bissau', 'GNB','XOF'")  '(624)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Guinea Equatoriale', 'GNQ','XAF'")
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Kenya', 'KEN','KES'")  '(404)
        ' Overseas territories such as Reunion, Mayotte, Guadalupa and Martinica get their own
        ' country code and their own row, so they appear as separate entries in the list even
        ' though they share the Euro value with the countries above.
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Reunion (isola)', 'REU','Euro'")   '(638)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Liberia', 'LBR','LRD'")   '(430)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Libia', 'LBY','LYD'")   '(434)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Madagascar', 'MDG','MGF'")  '(450)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Malawi', 'MWI','MWK'")  '(454)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Mali', 'MLI','XOF'")  '(466)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Marocco', 'MAR','MAD'")  '(504)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Mauritania', 'MRT','MRO'")  '(478)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Mauritius (isole)', 'MUS','MUR'")   '(480)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Mozambico', 'MOZ','MZN'")   '(508)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Niger', 'NER','XOF'")   '(562)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Nigeria', 'NGA','NGN'")   '(566)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Egitto', 'EGY','EGP'") '  (818)
        ' ZWE maps to ZW, which is the last WHEN branch in the Code update.
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Zimbabwe', 'ZWE','ZWL'") '  (716)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Ruanda', 'RWA','RWF'")  '(646)
        ' Sahara Spagnolo has no usable currency value, and ESH maps to EH.
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Sahara Spagnolo', 'ESH','NULL'")   '(732)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Sant`Elena (isola)', 'SHN','SHP'")   '(654)
        ' The backtick after Tome is kept inside the stored name, so only a search that includes
        ' it matches this row. STP maps to ST.
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Sao Tome` E Principe (isole)', 'STP','STD'")   '(678)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Seychelles', 'SYC','SCR'")  '(690)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Senegal', 'SEN','XOF'") '  (686)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Sierra Leone', 'SLE','SLL'")  '(694)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Somalia', 'SOM','SOS'")   '(706)
        ' ZAF maps to ZA, while the Italian name begins with S, so this row sorts differently by
        ' code than by name.
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Sudafricana Repubblica', 'ZAF','ZAR'")   '(710)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Sudan', 'SDN','SDG'")   '(736)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Swaziland', 'SWZ','SZL'")  '(748)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Togo', 'TGO','XOF'")  '(768)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Tunisia', 'TUN','TND'")   '(788)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Uganda', 'UGA','UGX'")  '(800)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Burkina Faso', 'BFA','XOF'")   '(854)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Tanzania', 'TZA','TZS'")   '(834)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Botswana', 'BWA','BWP'") '  (072)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Lesotho', 'LSO','LSL'") '  (426)
        ' MYT maps to YT, so Mayotte's short code does not begin with the triple's first letter.
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Mayotte (isola)', 'MYT','Euro'")   '(175)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Gibuti (Djibouti)', 'DJI','DJF'")  '(262)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Eritrea', 'ERI','ERN'")  '(232)
        ' From here on the rows are states and territories of the Americas.
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Bermuda (isole)', 'BMU','BMD'")   '(060)
        ' CAN maps to CA, and Bermuda just above maps BMU to BM.
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Canada', 'CAN','CAD'")  '(124)
        ' Groenlandia has no usable currency value, and GRL maps to GL.
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Groenlandia', 'GRL','NULL'")   '(304)
        ' SPM maps to PM, which drops the leading S of the triple.
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Saint Pierre Et Miquelon (isole)', 'SPM','Euro'") '(666)
        ' USA maps to US. USD is stored here and for Puerto Rico, Turks e Caicos, Vergini
        ' Americane, Ecuador, Guam, Marianne, Marshall, Palau and Micronesia, ten rows in all.
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Stati Uniti d`America', 'USA','USD'")
        ' ANT maps to AN in the Code update.
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Antille Olandesi', 'ANT','ANG'")  '(530)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Bahamas', 'BHS','BSD'")  '(044)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Costa Rica', 'CRI','CRC'")   '(188)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Cuba', 'CUB','CUP'")   '(192)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Dominicana Repubblica', 'DOM','DOP'") '(214)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'El Salvador', 'SLV','SVC'")  '(222)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Giamaica', 'JAM','JMD'")   '(388)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Guadalupa', 'GLP','Euro'")   '(312)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Guatemala', 'GTM','GTQ'") '  (320)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Haiti', 'HTI','HTG'") '  (332)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Honduras', 'HND','HNL'") '  (340)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Belize', 'BLZ','BZD'")   '(084)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Martinica', 'MTQ','Euro'")   '(474)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Messico', 'MEX','MXN'")   '(484)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Nicaragua', 'NIC','NIO'") '  (558)
        ' The trailing backtick in Panama` is stored as part of DescStato, so an equality match on
        ' Panama alone finds nothing. Peru` further down is written the same way.
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Panama`', 'PAN','PAB'")  '(591)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Puerto Rico', 'PRI','USD'") '  (630)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Turks e Caicos (isole)', 'TCA','USD'") '(796)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Vergini Americane (isole)', 'VIR','USD'") '(850)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Barbados', 'BRB','BBD'") '  (052)
        ' Antille Britanniche has no usable currency value, and VGB maps to VG. The Vergini
        ' Americane row above uses VIR, which maps to VI.
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Antille Britanniche', 'VGB','NULL'")
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Grenada', 'GRD','XCD'") '(308)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Dominica', 'DMA','XCD'")  '(212)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Saint Lucia', 'LCA','XCD'")  '(662)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Saint Vincent e Grenadine', 'VCT','XCD'")   '(670)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Anguilla (isola)', 'AIA','XCD'")   '(660)
        ' CYM maps to KY, so the short code for Cayman (isole) begins with a letter its triple
        ' lacks.
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Cayman (isole)', 'CYM','KYD'")   '(136)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Montserrat', 'MSR','XCD'")   '(500)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Antigua e Barbuda', 'ATG','XCD'")  '(028)
        ' At 47 characters this is the longest name inserted here, so DescStato must be at least
        ' that wide for the row to be stored whole. KNA maps to KN.
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Saint Kitts e Nevis (Saint Christopher e Nevis)', 'KNA','XCD'") '(659)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Argentina', 'ARG','ARS'")  '(032)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Bolivia', 'BOL','BOB'")  '(068)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Brasile', 'BRA','BRL'")  '(076)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Cile', 'CHL','CLP'")  '(152)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Colombia', 'COL','COP'")   '(170)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Ecuador', 'ECU','USD'")   '(218)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Guyana', 'GUY','GYD'")   '(328)
        ' Guiana Francese stores Euro, and GUF maps to GF.
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Guiana Francese', 'GUF','Euro'")   '(254)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Suriname', 'SUR','SRD'")  '(740)
        ' Malvine (Falkland isole) has no usable currency value, and FLK maps to FK.
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Malvine (Falkland isole)', 'FLK','NULL'") '(238)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Paraguay', 'PRY','PYG'")  '(600)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Peru`', 'PER','PEN'")  '(604)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Trinidad e Tobago', 'TTO','TTD'")  '(780)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Uruguay', 'URY','UYU'")  '(858)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Venezuela', 'VEN','VEB'") '  (862)
        ' From here on the rows are Oceania.
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Australia', 'AUS','AUD'") '  (036)
        ' COK maps to CK. NZD is stored here and for Nuova Zelanda, Pitcairn, Tokelau and Niue.
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Cook (isole)', 'COK','NZD'")   '(184)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Fiji', 'FJI','FJD'") '  (242)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Guam (isola)', 'GUM','USD'")   '(316)
        ' MNP maps to MP, and MHL on the next row maps to MH. The Marianne and Marshall rows both
        ' store USD.
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Marianne (isole)', 'MNP','USD'")   '(580)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Marshall (isole)', 'MHL','USD'")   '(584)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Nauru', 'NRU','AUD'")  '(520)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Norfolk (isole e Isole del Mar dei Coralli)', 'NFK','AUD'") '(574)
        ' NCL maps to NC. XPF is stored here and for Polinesia Francese and Wallis e Futuna.
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Nuova Caledonia (isole e dipendenze)', 'NCL','XPF'")  '(540)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Nuova Zelanda', 'NZL','NZD'") '  (554)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Pitcairn (e dipendenze)', 'PCN','NZD'") '(612)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Polinesia Francese (isole)', 'PYF','XPF'")
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Salomone', 'SLB','SBD'")  '(090)
        ' Samoa Americane (isole) has no usable currency value and maps ASM to AS. Samoa on the
        ' next row maps WSM to WS, so a name search on Samoa returns both rows, each with its own
        ' code.
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Samoa Americane (isole)', 'ASM','NULL'")   '(016)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Samoa', 'WSM','WST'")   '(882)
        ' TKL maps to TK, while Turkemenistan's TKM maps to TM. These two rows differ by one
        ' letter in both codes.
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Tokelau (Isole dell`Unione)', 'TKL','NZD'")  '(772)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Tonga (Isole degli Amici)', 'TON','TOP'")  '(776)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Wallis e Futuna (isole)', 'WLF','XPF'")   '(876)
        ' PNG maps to PG, which drops the middle letter of the triple.
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Papua Nuova Guinea', 'PNG','PGK'") ' (598)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Kiribati', 'KIR','AUD'")  '(296)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Tuvalu', 'TUV','AUD'")   '(798)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Vanuatu', 'VUT','VUV'")   '(548)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Palau Repubblica', 'PLW','USD'") '(585)
        ' FSM maps to FM. Micronesia Stati Federati is the last Oceania row before the mixed rows
        ' that follow.
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Micronesia Stati Federati', 'FSM','USD'") '(583)
        ' The rows from here to the end mix regions, so the grouping above is not a rule for where
        ' a state is placed.
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Repubblica Democratica del Congo', 'COD','CDF'") '(180)
        ' SRB maps to RS, and the currency text CSD is stored as written.
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Serbia', 'SRB','CSD'") '(688)
        ' Belarus uses an English name among the Italian ones, and BLR maps to BY.
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Belarus', 'BLR','BYR'") '(112)
        ' BVT maps to BV, and Bouvet Island shares NOK with Norvegia.
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Bouvet Island', 'BVT','NOK'") '(074)
        ' CXR maps to CX, and this row shares AUD with Australia and its other users.
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Christmas Island', 'CXR','AUD'") '(162)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Latvia', 'LVA','LVL'") '(428)
        ' MMR maps to MM, one of the few triples whose short code repeats a letter.
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Myanmar', 'MMR','MMK'") '(104)
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Niue', 'NIU','NZD'") '(570)
        ' SGS maps to GS, which drops the leading S of the triple.
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'South Georgia And South Sandwich Islands', 'SGS','GBP'") '(239)
        ' These last three rows, like a few earlier ones, have no numeric code comment.
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Montenegro', 'MNE','Euro'")
        ' KOS maps to XK in the Code update. The short code shares only the K with the triple, so
        ' nothing but its explicit branch can produce it.
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Kosovo', 'KOS','Euro'")
        ' Sud Sudan is the last row inserted before the Code update. That UPDATE has no WHERE
        ' clause, so it rewrites Code on every row of Stati, including rows present before this
        ' method ran. A row whose IdNazionaleStato has no WHEN branch ends with a null Code, since
        ' the CASE has no ELSE. Any new CaricaDati call must stay above the update, and its code
        ' needs a branch there.
        CreaTabelle.CaricaDati("Stati", "DescStato, IdNazionaleStato, IsoValuta", " 'Sud Sudan', 'SSD','SSD'")
        ' Each country's two-letter ISO code, from its three-letter one.
        cn_Synchro.Execute("UPDATE Stati SET Code = CASE IdNazionaleStato" & _
            " WHEN 'AFG' THEN 'AF' WHEN 'AGO' THEN 'AO' WHEN 'AIA' THEN 'AI' WHEN 'ALB' THEN 'AL' WHEN 'AND' THEN 'AD' WHEN 'ANT' THEN 'AN' WHEN 'ARE' THEN 'AE' WHEN 'ARG' THEN 'AR'" & _
            " WHEN 'ARM' THEN 'AM' WHEN 'ASM' THEN 'AS' WHEN 'ATG' THEN 'AG' WHEN 'AUS' THEN 'AU' WHEN 'AUT' THEN 'AT' WHEN 'AZE' THEN 'AZ' WHEN 'BDI' THEN 'BI' WHEN 'BEL' THEN 'BE'" & _
            " WHEN 'BEN' THEN 'BJ' WHEN 'BFA' THEN 'BF' WHEN 'BGD' THEN 'BD' WHEN 'BGR' THEN 'BG' WHEN 'BHR' THEN 'BH' WHEN 'BHS' THEN 'BS' WHEN 'BIH' THEN 'BA' WHEN 'BLR' THEN 'BY'" & _
            " WHEN 'BLZ' THEN 'BZ' WHEN 'BMU' THEN 'BM' WHEN 'BOL' THEN 'BO' WHEN 'BRA' THEN 'BR' WHEN 'BRB' THEN 'BB' WHEN 'BRN' THEN 'BN' WHEN 'BTN' THEN 'BT' WHEN 'BVT' THEN 'BV'" & _
            " WHEN 'BWA' THEN 'BW' WHEN 'CAF' THEN 'CF' WHEN 'CAN' THEN 'CA' WHEN 'CCK' THEN 'CC' WHEN 'CHE' THEN 'CH' WHEN 'CHL' THEN 'CL' WHEN 'CHN' THEN 'CN' WHEN 'CIV' THEN 'CI'" & _
            " WHEN 'CMR' THEN 'CM' WHEN 'COD' THEN 'CD' WHEN 'COG' THEN 'CG' WHEN 'COK' THEN 'CK' WHEN 'COL' THEN 'CO' WHEN 'COM' THEN 'KM' WHEN 'CPV' THEN 'CV' WHEN 'CRI' THEN 'CR'" & _
            " WHEN 'CUB' THEN 'CU' WHEN 'CXR' THEN 'CX' WHEN 'CYM' THEN 'KY' WHEN 'CYP' THEN 'CY' WHEN 'CZE' THEN 'CZ' WHEN 'DEU' THEN 'DE' WHEN 'DJI' THEN 'DJ' WHEN 'DMA' THEN 'DM'" & _
            " WHEN 'DNK' THEN 'DK' WHEN 'DOM' THEN 'DO' WHEN 'DZA' THEN 'DZ' WHEN 'ECU' THEN 'EC' WHEN 'EGY' THEN 'EG' WHEN 'ERI' THEN 'ER' WHEN 'ESH' THEN 'EH' WHEN 'ESP' THEN 'ES'" & _
            " WHEN 'EST' THEN 'EE' WHEN 'ETH' THEN 'ET' WHEN 'FIN' THEN 'FI' WHEN 'FJI' THEN 'FJ' WHEN 'FLK' THEN 'FK' WHEN 'FRA' THEN 'FR' WHEN 'FRO' THEN 'FO' WHEN 'FSM' THEN 'FM'" & _
            " WHEN 'GAB' THEN 'GA' WHEN 'GBR' THEN 'GB' WHEN 'GEO' THEN 'GE' WHEN 'GHA' THEN 'GH' WHEN 'GIB' THEN 'GI' WHEN 'GIN' THEN 'GN' WHEN 'GLP' THEN 'GP' WHEN 'GMB' THEN 'GM'" & _
            " WHEN 'GNB' THEN 'GW' WHEN 'GNQ' THEN 'GQ' WHEN 'GRC' THEN 'GR' WHEN 'GRD' THEN 'GD' WHEN 'GRL' THEN 'GL' WHEN 'GTM' THEN 'GT' WHEN 'GUF' THEN 'GF' WHEN 'GUM' THEN 'GU' WHEN 'GUY' THEN 'GY'" & _
            " WHEN 'HKG' THEN 'HK' WHEN 'HND' THEN 'HN' WHEN 'HRV' THEN 'HR' WHEN 'HTI' THEN 'HT' WHEN 'HUN' THEN 'HU' WHEN 'IDN' THEN 'ID' WHEN 'IMN' THEN 'IM' WHEN 'IND' THEN 'IN'" & _
            " WHEN 'IRL' THEN 'IE' WHEN 'IRN' THEN 'IR' WHEN 'IRQ' THEN 'IQ' WHEN 'ISL' THEN 'IS' WHEN 'ISR' THEN 'IL' WHEN 'ITA' THEN 'IT' WHEN 'JAM' THEN 'JM' WHEN 'JOR' THEN 'JO'" & _
            " WHEN 'JPN' THEN 'JP' WHEN 'KAZ' THEN 'KZ' WHEN 'KEN' THEN 'KE' WHEN 'KGZ' THEN 'KG' WHEN 'KHM' THEN 'KH' WHEN 'KIR' THEN 'KI' WHEN 'KNA' THEN 'KN' WHEN 'KOR' THEN 'KR'" & _
            " WHEN 'KOS' THEN 'XK' WHEN 'KWT' THEN 'KW' WHEN 'LAO' THEN 'LA' WHEN 'LBN' THEN 'LB' WHEN 'LBR' THEN 'LR' WHEN 'LBY' THEN 'LY' WHEN 'LCA' THEN 'LC' WHEN 'LIE' THEN 'LI'" & _
            " WHEN 'LKA' THEN 'LK' WHEN 'LSO' THEN 'LS' WHEN 'LTU' THEN 'LT' WHEN 'LUX' THEN 'LU' WHEN 'LVA' THEN 'LV' WHEN 'MAC' THEN 'MO' WHEN 'MAR' THEN 'MA' WHEN 'MCO' THEN 'MC'" & _
            " WHEN 'MDA' THEN 'MD' WHEN 'MDG' THEN 'MG' WHEN 'MDV' THEN 'MV' WHEN 'MEX' THEN 'MX' WHEN 'MHL' THEN 'MH' WHEN 'MKD' THEN 'MK' WHEN 'MLI' THEN 'ML' WHEN 'MLT' THEN 'MT'" & _
            " WHEN 'MMR' THEN 'MM' WHEN 'MNE' THEN 'ME' WHEN 'MNG' THEN 'MN' WHEN 'MNP' THEN 'MP' WHEN 'MOZ' THEN 'MZ' WHEN 'MRT' THEN 'MR' WHEN 'MSR' THEN 'MS' WHEN 'MTQ' THEN 'MQ'" & _
            " WHEN 'MUS' THEN 'MU' WHEN 'MWI' THEN 'MW' WHEN 'MYS' THEN 'MY' WHEN 'MYT' THEN 'YT' WHEN 'NAM' THEN 'NA' WHEN 'NCL' THEN 'NC' WHEN 'NER' THEN 'NE' WHEN 'NFK' THEN 'NF'" & _
            " WHEN 'NGA' THEN 'NG' WHEN 'NIC' THEN 'NI' WHEN 'NIU' THEN 'NU' WHEN 'NLD' THEN 'NL' WHEN 'NOR' THEN 'NO' WHEN 'NPL' THEN 'NP' WHEN 'NRU' THEN 'NR' WHEN 'NZL' THEN 'NZ'" & _
            " WHEN 'OMN' THEN 'OM' WHEN 'PAK' THEN 'PK' WHEN 'PAN' THEN 'PA' WHEN 'PCN' THEN 'PN' WHEN 'PER' THEN 'PE' WHEN 'PHL' THEN 'PH' WHEN 'PLW' THEN 'PW' WHEN 'PNG' THEN 'PG'" & _
            " WHEN 'POL' THEN 'PL' WHEN 'PRI' THEN 'PR' WHEN 'PRK' THEN 'KP' WHEN 'PRT' THEN 'PT' WHEN 'PRY' THEN 'PY' WHEN 'PSE' THEN 'PS' WHEN 'PYF' THEN 'PF' WHEN 'QAT' THEN 'QA'" & _
            " WHEN 'REU' THEN 'RE' WHEN 'ROU' THEN 'RO' WHEN 'RUS' THEN 'RU' WHEN 'RWA' THEN 'RW' WHEN 'SAU' THEN 'SA' WHEN 'SDN' THEN 'SD' WHEN 'SEN' THEN 'SN' WHEN 'SGP' THEN 'SG'" & _
            " WHEN 'SGS' THEN 'GS' WHEN 'SHN' THEN 'SH' WHEN 'SLB' THEN 'SB' WHEN 'SLE' THEN 'SL' WHEN 'SLV' THEN 'SV' WHEN 'SMR' THEN 'SM' WHEN 'SOM' THEN 'SO' WHEN 'SPM' THEN 'PM'" & _
            " WHEN 'SRB' THEN 'RS' WHEN 'SSD' THEN 'SS' WHEN 'STP' THEN 'ST' WHEN 'SUR' THEN 'SR' WHEN 'SVK' THEN 'SK' WHEN 'SVN' THEN 'SI' WHEN 'SWE' THEN 'SE' WHEN 'SWZ' THEN 'SZ'" & _
            " WHEN 'SYC' THEN 'SC' WHEN 'SYR' THEN 'SY' WHEN 'TCA' THEN 'TC' WHEN 'TCD' THEN 'TD' WHEN 'TGO' THEN 'TG' WHEN 'THA' THEN 'TH' WHEN 'TJK' THEN 'TJ' WHEN 'TKL' THEN 'TK'" & _
            " WHEN 'TKM' THEN 'TM' WHEN 'TLS' THEN 'TL' WHEN 'TON' THEN 'TO' WHEN 'TTO' THEN 'TT' WHEN 'TUN' THEN 'TN' WHEN 'TUR' THEN 'TR' WHEN 'TUV' THEN 'TV' WHEN 'TWN' THEN 'TW'" & _
            " WHEN 'TZA' THEN 'TZ' WHEN 'UGA' THEN 'UG' WHEN 'UKR' THEN 'UA' WHEN 'URY' THEN 'UY' WHEN 'USA' THEN 'US' WHEN 'UZB' THEN 'UZ' WHEN 'VAT' THEN 'VA' WHEN 'VCT' THEN 'VC'" & _
            " WHEN 'VEN' THEN 'VE' WHEN 'VGB' THEN 'VG' WHEN 'VIR' THEN 'VI' WHEN 'VNM' THEN 'VN' WHEN 'VUT' THEN 'VU' WHEN 'WLF' THEN 'WF' WHEN 'WSM' THEN 'WS' WHEN 'YEM' THEN 'YE'" & _
            " WHEN 'ZAF' THEN 'ZA' WHEN 'ZWE' THEN 'ZW'" & _
            " END")

    End Sub
End Module
