-- get_invoice_datas(@id, @szamlaszam): header, lines and VAT summary of one invoice, with the column names of the FoxPro reading.
SELECT szamla.*, sajat.*, substr(csadoszam, 1, 8) AS cstaxpayerid, substr(csadoszam, 10, 1) AS cstaxvatcode, substr(csadoszam, -2) AS cstaxcountrycode,
  substr(cadoszam, 1, 8) AS cvtaxpayerid, substr(cadoszam, 10, 1) AS cvtaxvatcode, substr(cadoszam, -2) AS cvtaxcountrycode,
  CASE cdeviza WHEN 'Ft ' THEN 'HUF' ELSE cdeviza END AS currencycode, szamla.osszeg AS invoicegrossamount, ROUND(narfolyam * aossz, 0) AS ftafa
FROM szamla, sajat WHERE szamla.id = @id;
SELECT tetel.*, ROUND(afakulcs.kulcs / 100, 2) AS tetelkulcs FROM tetel LEFT OUTER JOIN afakulcs ON tetel.nafa = afakulcs.id
WHERE tetel.csorszam = @szamlaszam ORDER BY tetel.sorszam;
SELECT tetel.csorszam, tetel.nafa, SUM(tetel.nertek) AS afaalap, SUM(tetel.nafaertek) AS afaertek, SUM(tetel.nfizet) AS nfizet,
  ROUND(afakulcs.kulcs / 100, 2) AS kulcs, afakulcs.megnevezes
FROM tetel LEFT OUTER JOIN afakulcs ON tetel.nafa = afakulcs.id WHERE tetel.csorszam = @szamlaszam
GROUP BY tetel.csorszam, tetel.nafa, afakulcs.kulcs, afakulcs.megnevezes;
