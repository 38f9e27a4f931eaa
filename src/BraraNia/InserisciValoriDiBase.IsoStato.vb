' Converts the IdNazionaleStato column of the Stati table from codes made of 'Z' and three digits
' to letter codes such as 'AFG', sending one UPDATE statement per country through the ADODB
' connection cn_Synchro. Most statements find their row by its current code. A few find it by the
' DescStato text instead, so a description match works whatever code the row holds. After the
' updates, one DELETE drops Stati rows whose code starts with 'Z' and that no Contatti row refers
' to, which is why it has to come last. All work happens in the database, and any failing
' statement is silently skipped.
Imports ADODB
Imports System.Reflection


Partial Module InserisciValoriDiBase


    ''' <summary>
    ''' Takes no arguments and returns nothing; its only effects are the rows it changes or removes
    ''' in Stati. Being Private in a Partial Module, it can be called from any part of
    ''' InserisciValoriDiBase, including its other partial files, but not from outside the module.
    ''' Each SQL string is a literal, so the statements are identical on every call. If nothing else
    ''' changed the table in between, running the method twice leaves it as the first run did:
    ''' code-matched rows no longer hold their old code, and description-matched rows receive the
    ''' same value again.
    ''' </summary>
    Private Sub AggiornaIsoStato4()
        ' With this handler every runtime error is ignored and execution moves on to the next
        ' Execute: a closed cn_Synchro, a missing table or column, or a constraint refusing an
        ' update. A run can therefore apply only part of its changes without the caller seeing any
        ' error. For example, if the connection drops after the 'CHN' update, every later
        ' statement fails quietly, the rows they target keep their Z codes and nothing is deleted.
        ' Since each statement gives the same result when repeated, calling the method again
        ' completes the conversion.
        On Error Resume Next


        'Aggiustiamo i valori degli stati
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'AFG' where IdNazionaleStato = 'Z200'")
        ' Each update rewrites every Stati row whose code equals the quoted old value, and the
        ' count of affected rows that Execute can report is not read. Example: a row holding
        ' 'Z100' becomes 'ALB'. On a later run no row holds 'Z100' any more, so the same statement
        ' matches zero rows, raises no error and changes nothing. A row that never had that code
        ' is not touched by this statement.
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'ALB' where IdNazionaleStato = 'Z100'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'DZA' where IdNazionaleStato = 'Z301'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'ASM' where IdNazionaleStato = 'Z725'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'AND' where IdNazionaleStato = 'Z101'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'AGO' where IdNazionaleStato = 'Z302'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'AIA' where IdNazionaleStato = 'Z529'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'ATG' where IdNazionaleStato = 'Z532'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'ARG' where IdNazionaleStato = 'Z600'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'ARM' where IdNazionaleStato = 'Z252'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'AUS' where IdNazionaleStato = 'Z700'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'AUT' where IdNazionaleStato = 'Z102'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'AZE' where IdNazionaleStato = 'Z253'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'BHS' where IdNazionaleStato = 'Z502'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'BHR' where IdNazionaleStato = 'Z204'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'BGD' where IdNazionaleStato = 'Z249'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'BRB' where IdNazionaleStato = 'Z522'")
        ' Unlike its neighbours, this statement selects the row by the text in DescStato rather
        ' than by code, so it sets 'BLR' whether the row currently holds a Z code, another letter
        ' code or nothing. The match is on the whole stored text, with case handled by the
        ' database's collation, so a row named differently, for instance with extra spaces, is not
        ' updated here.
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'BLR' where DescStato = 'Belarus'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'BEL' where IdNazionaleStato = 'Z103'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'BLZ' where IdNazionaleStato = 'Z512'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'BEN' where IdNazionaleStato = 'Z314'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'BMU' where IdNazionaleStato = 'Z400'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'BTN' where IdNazionaleStato = 'Z205'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'BOL' where IdNazionaleStato = 'Z601'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'BIH' where IdNazionaleStato = 'Z153'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'BWA' where IdNazionaleStato = 'Z358'")
        ' If no row is described exactly 'Bouvet Island', nothing changes. A row for that
        ' territory under another description keeps its current code, and if that code begins with
        ' 'Z' and no contact points to it, the DELETE at the end of the method removes it.
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'BVT' where DescStato = 'Bouvet Island'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'BRA' where IdNazionaleStato = 'Z602'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'VGB' where IdNazionaleStato = 'Z523'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'BRN' where IdNazionaleStato = 'Z207'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'BGR' where IdNazionaleStato = 'Z104'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'BFA' where IdNazionaleStato = 'Z354'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'BDI' where IdNazionaleStato = 'Z305'")
        ' The new values are letters only and never take the form 'Z' followed by digits, so no
        ' code-based update can produce a value that a later code-based WHERE would match. The
        ' relative order of these statements therefore does not change the outcome; order matters
        ' only where a description match and a code match can reach the same row.
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'KHM' where IdNazionaleStato = 'Z208'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'CMR' where IdNazionaleStato = 'Z306'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'CAN' where IdNazionaleStato = 'Z401'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'CPV' where IdNazionaleStato = 'Z307'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'CYM' where IdNazionaleStato = 'Z530'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'CAF' where IdNazionaleStato = 'Z308'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'TCD' where IdNazionaleStato = 'Z309'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'CHL' where IdNazionaleStato = 'Z603'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'CHN' where IdNazionaleStato = 'Z210'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'CXR' where IdNazionaleStato = 'Z702'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'CCK' where IdNazionaleStato = 'Z212'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'COL' where IdNazionaleStato = 'Z604'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'COM' where IdNazionaleStato = 'Z310'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'COG' where IdNazionaleStato = 'Z311'")
        ' The key here is an Italian description, while other description matches use English
        ' text, so each key has to be compared with how the name is actually stored in Stati.
        ' Rewording a description in the database silently stops the matching update from
        ' applying.
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'COD' where DescStato = 'Repubblica Democratica del Congo'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'COK' where IdNazionaleStato = 'Z703'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'CRI' where IdNazionaleStato = 'Z503'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'CIV' where IdNazionaleStato = 'Z313'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'HRV' where IdNazionaleStato = 'Z149'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'CUB' where IdNazionaleStato = 'Z504'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'CYP' where IdNazionaleStato = 'Z211'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'CZE' where IdNazionaleStato = 'Z156'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'DNK' where IdNazionaleStato = 'Z107'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'DJI' where IdNazionaleStato = 'Z361'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'DMA' where IdNazionaleStato = 'Z526'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'DOM' where IdNazionaleStato = 'Z505'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'ECU' where IdNazionaleStato = 'Z605'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'EGY' where IdNazionaleStato = 'Z336'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'SLV' where IdNazionaleStato = 'Z506'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'GNQ' where IdNazionaleStato = 'Z321'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'ERI' where IdNazionaleStato = 'Z368'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'EST' where IdNazionaleStato = 'Z144'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'ETH' where IdNazionaleStato = 'Z315'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'FLK' where IdNazionaleStato = 'Z609'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'FRO' where IdNazionaleStato = 'Z108'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'FJI' where IdNazionaleStato = 'Z704'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'FIN' where IdNazionaleStato = 'Z109'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'FRA' where IdNazionaleStato = 'Z110'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'PYF' where IdNazionaleStato = 'Z723'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'GAB' where IdNazionaleStato = 'Z316'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'GMB' where IdNazionaleStato = 'Z317'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'GEO' where IdNazionaleStato = 'Z254'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'DEU' where IdNazionaleStato = 'Z112'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'GHA' where IdNazionaleStato = 'Z318'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'GIB' where IdNazionaleStato = 'Z113'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'GRC' where IdNazionaleStato = 'Z115'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'GRL' where IdNazionaleStato = 'Z402'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'GRD' where IdNazionaleStato = 'Z524'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'GLP' where IdNazionaleStato = 'Z508'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'GUM' where IdNazionaleStato = 'Z706'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'GTM' where IdNazionaleStato = 'Z509'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'GUF' where IdNazionaleStato = 'Z607'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'GIN' where IdNazionaleStato = 'Z319'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'GNB' where IdNazionaleStato = 'Z320'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'GUY' where IdNazionaleStato = 'Z606'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'HTI' where IdNazionaleStato = 'Z510'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'VAT' where IdNazionaleStato = 'Z106'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'HND' where IdNazionaleStato = 'Z511'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'HKG' where IdNazionaleStato = 'Z221'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'HUN' where IdNazionaleStato = 'Z134'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'ISL' where IdNazionaleStato = 'Z117'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'IND' where IdNazionaleStato = 'Z222'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'IDN' where IdNazionaleStato = 'Z223'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'IRN' where IdNazionaleStato = 'Z224'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'IRQ' where IdNazionaleStato = 'Z225'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'IRL' where IdNazionaleStato = 'Z116'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'IMN' where IdNazionaleStato = 'Z122'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'ISR' where IdNazionaleStato = 'Z226'")
        ' Because the WHERE tests only DescStato, the row described 'Italy' gets 'ITA' on every
        ' run, overwriting whatever code it had before, including one set by hand.
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'ITA' where DescStato = 'Italy'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'JAM' where IdNazionaleStato = 'Z507'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'JPN' where IdNazionaleStato = 'Z219'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'JOR' where IdNazionaleStato = 'Z220'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'KAZ' where IdNazionaleStato = 'Z255'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'KEN' where IdNazionaleStato = 'Z322'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'KIR' where IdNazionaleStato = 'Z731'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'PRK' where IdNazionaleStato = 'Z214'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'KOR' where IdNazionaleStato = 'Z213'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'KWT' where IdNazionaleStato = 'Z227'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'KGZ' where IdNazionaleStato = 'Z256'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'LAO' where IdNazionaleStato = 'Z228'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'LVA' where DescStato = 'Latvia'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'LBN' where IdNazionaleStato = 'Z229'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'LSO' where IdNazionaleStato = 'Z359'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'LBR' where IdNazionaleStato = 'Z325'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'LBY' where IdNazionaleStato = 'Z326'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'LIE' where IdNazionaleStato = 'Z119'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'LTU' where IdNazionaleStato = 'Z146'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'LUX' where IdNazionaleStato = 'Z120'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'MAC' where IdNazionaleStato = 'Z231'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'MKD' where IdNazionaleStato = 'Z148'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'MDG' where IdNazionaleStato = 'Z327'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'MWI' where IdNazionaleStato = 'Z328'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'MYS' where IdNazionaleStato = 'Z247'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'MDV' where IdNazionaleStato = 'Z232'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'MLI' where IdNazionaleStato = 'Z329'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'MLT' where IdNazionaleStato = 'Z121'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'MHL' where IdNazionaleStato = 'Z711'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'MTQ' where IdNazionaleStato = 'Z513'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'MRT' where IdNazionaleStato = 'Z331'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'MUS' where IdNazionaleStato = 'Z332'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'MYT' where IdNazionaleStato = 'Z360'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'MEX' where IdNazionaleStato = 'Z514'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'FSM' where IdNazionaleStato = 'Z735'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'MDA' where IdNazionaleStato = 'Z140'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'MCO' where IdNazionaleStato = 'Z123'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'MNG' where IdNazionaleStato = 'Z233'")
        ' 'MNE' is assigned here by equality on 'Montenegro' and again further down with LIKE
        ' 'Montenegro'. Both write 'MNE', so whichever of the two matches a row, that row ends
        ' with the same code, even if one of the statements fails.
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'MNE' where DescStato = 'Montenegro'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'MSR' where IdNazionaleStato = 'Z531'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'MAR' where IdNazionaleStato = 'Z330'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'MOZ' where IdNazionaleStato = 'Z333'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'MMR' where DescStato = 'Myanmar'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'NAM' where IdNazionaleStato = 'Z300'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'NRU' where IdNazionaleStato = 'Z713'")

        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'NPL' where IdNazionaleStato = 'Z234'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'NLD' where IdNazionaleStato = 'Z126'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'ANT' where IdNazionaleStato = 'Z501'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'NCL' where IdNazionaleStato = 'Z716'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'NZL' where IdNazionaleStato = 'Z719'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'NIC' where IdNazionaleStato = 'Z515'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'NER' where IdNazionaleStato = 'Z334'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'NGA' where IdNazionaleStato = 'Z335'")
        ' Like the other name-based statements, this one leaves the table unchanged when no row is
        ' described 'Niue'. Because the row is not looked up by code, a Niue row stored under
        ' another description keeps its old value.
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'NIU' where DescStato = 'Niue'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'NFK' where IdNazionaleStato = 'Z715'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'MNP' where IdNazionaleStato = 'Z710'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'NOR' where IdNazionaleStato = 'Z125'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'OMN' where IdNazionaleStato = 'Z235'")

        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'PAK' where IdNazionaleStato = 'Z236'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'PLW' where IdNazionaleStato = 'Z734'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'PSE' where IdNazionaleStato = 'Z218'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'PAN' where IdNazionaleStato = 'Z516'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'PNG' where IdNazionaleStato = 'Z730'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'PRY' where IdNazionaleStato = 'Z610'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'PER' where IdNazionaleStato = 'Z611'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'PHL' where IdNazionaleStato = 'Z216'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'PCN' where IdNazionaleStato = 'Z722'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'POL' where IdNazionaleStato = 'Z127'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'PRT' where IdNazionaleStato = 'Z128'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'PRI' where IdNazionaleStato = 'Z518'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'QAT' where IdNazionaleStato = 'Z237'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'REU' where IdNazionaleStato = 'Z324'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'ROU' where IdNazionaleStato = 'Z129'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'RUS' where IdNazionaleStato = 'Z154'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'RWA' where IdNazionaleStato = 'Z338'")

        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'SHN' where IdNazionaleStato = 'Z340'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'KNA' where IdNazionaleStato = 'Z533'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'LCA' where IdNazionaleStato = 'Z527'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'SPM' where IdNazionaleStato = 'Z403'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'VCT' where IdNazionaleStato = 'Z528'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'WSM' where IdNazionaleStato = 'Z726'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'SMR' where IdNazionaleStato = 'Z130'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'STP' where IdNazionaleStato = 'Z341'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'SAU' where IdNazionaleStato = 'Z203'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'SEN' where IdNazionaleStato = 'Z343'")

        ' Two spellings, 'Serbia (Repubblica di)' here and 'Serbia' in the following statement,
        ' both map to 'SRB', so after both run, any rows carrying either description share that
        ' code. If the database refused duplicate codes, the second of these updates would fail
        ' and, under On Error Resume Next, be skipped without notice.
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'SRB' where DescStato = 'Serbia (Repubblica di)'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'SRB' where DescStato = 'Serbia'")
        ' With no % or _ in the pattern, LIKE 'Kosovo' matches only a description made of that
        ' text, so it behaves close to an equality test; adding a wildcard would widen it to every
        ' description starting with or containing the word. The 'Cosovo' statement that follows
        ' catches the other spelling and gives it the same 'KOS' value.
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'KOS' where DescStato like 'Kosovo'")
        ' Inserito 20170127 (Kosovo)
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'KOS' where DescStato like 'Cosovo'")
        ' Inserito 20170127 (Kosovo)
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'MNE' where DescStato like 'Montenegro'")

        ' Between the Serbia, Kosovo and Montenegro name matches above and here, no statement
        ' depends on another. New code mappings can therefore be added anywhere in this run of
        ' code-based statements, as long as they stay before the DELETE.
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'SYC' where IdNazionaleStato = 'Z342'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'SLE' where IdNazionaleStato = 'Z344'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'SGP' where IdNazionaleStato = 'Z248'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'SVK' where IdNazionaleStato = 'Z155'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'SVN' where IdNazionaleStato = 'Z150'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'SLB' where IdNazionaleStato = 'Z724'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'SOM' where IdNazionaleStato = 'Z345'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'ZAF' where IdNazionaleStato = 'Z347'")
        ' The key is long, mixed-case English text. A difference in any character, such as 'and'
        ' instead of 'And' under a case-sensitive collation, means no row is updated.
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'SGS' where DescStato = 'South Georgia And South Sandwich Islands'")

        ' 'SSD' is reached from two descriptions, 'SUDAN - South Sudan' here and 'Sud Sudan'
        ' further down, so either wording ends with the same code.
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'SSD' where DescStato = 'SUDAN - South Sudan'")

        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'ESP' where IdNazionaleStato = 'Z131'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'LKA' where IdNazionaleStato = 'Z209'")
        ' Consider a row with code 'Z348' described 'SUDAN - North Sudan'. It gets 'SDN' here and
        ' 'SDN1' in the following statement. With the two statements swapped, it would get 'SDN1'
        ' first and then no longer match 'Z348', so it ends on 'SDN1' either way. Rows with 'Z348'
        ' and any other description end on 'SDN'.
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'SDN' where IdNazionaleStato = 'Z348'")
        ' 'SDN1' is the only four-character value written in this method, so this is the one
        ' statement that needs IdNazionaleStato to hold more than three characters.
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'SDN1' where DescStato = 'SUDAN - North Sudan'")

        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'SSD' where DescStato = 'Sud Sudan'")

        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'SUR' where IdNazionaleStato = 'Z608'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'SWZ' where IdNazionaleStato = 'Z349'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'SWE' where IdNazionaleStato = 'Z132'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'CHE' where IdNazionaleStato = 'Z133'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'SYR' where IdNazionaleStato = 'Z240'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'TWN' where IdNazionaleStato = 'Z217'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'TJK' where IdNazionaleStato = 'Z147'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'TZA' where IdNazionaleStato = 'Z357'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'THA' where IdNazionaleStato = 'Z241'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'TLS' where IdNazionaleStato = 'Z242'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'TGO' where IdNazionaleStato = 'Z351'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'TKL' where IdNazionaleStato = 'Z727'")

        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'TON' where IdNazionaleStato = 'Z728'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'TTO' where IdNazionaleStato = 'Z612'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'TUN' where IdNazionaleStato = 'Z352'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'TUR' where IdNazionaleStato = 'Z243'")

        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'TKM' where IdNazionaleStato = 'Z151'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'TCA' where IdNazionaleStato = 'Z519'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'TUV' where IdNazionaleStato = 'Z732'")

        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'UGA' where IdNazionaleStato = 'Z353'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'UKR' where IdNazionaleStato = 'Z138'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'ARE' where IdNazionaleStato = 'Z215'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'GBR' where IdNazionaleStato = 'Z114'")
        ' When several rows share an old code, one statement updates all of them: two rows both
        ' holding 'Z404' would both become 'USA'. Nothing here checks that the new code is unique
        ' in Stati.
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'USA' where IdNazionaleStato = 'Z404'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'URY' where IdNazionaleStato = 'Z613'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'UZB' where IdNazionaleStato = 'Z259'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'VUT' where IdNazionaleStato = 'Z733'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'VEN' where IdNazionaleStato = 'Z614'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'VNM' where IdNazionaleStato = 'Z251'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'VIR' where IdNazionaleStato = 'Z520'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'WLF' where IdNazionaleStato = 'Z729'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'ESH' where IdNazionaleStato = 'Z339'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'YEM' where IdNazionaleStato = 'Z246'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'ZMB' where IdNazionaleStato = 'Z355'")
        cn_Synchro.Execute("Update Stati set IdNazionaleStato = 'ZWE' where IdNazionaleStato = 'Z337'")

        ' Deletes every Stati row whose code begins with 'Z' and whose idstato appears in no
        ' Contatti row. Rows still referenced by a contact survive with their code unchanged, so
        ' this statement never removes a state that a contact points to. It has to be the last
        ' statement: placed earlier, it would delete unreferenced rows before their code could be
        ' converted, instead of keeping them. The pattern tests only the first character, so it
        ' applies to any code starting with that letter, whatever follows.
        cn_Synchro.Execute("delete from stati where  IdNazionaleStato like 'Z%' and not exists (select idstato from contatti where idstato = stati.idstato)")

    End Sub


End Module
