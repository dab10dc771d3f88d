-- Evnorel database schema, in SQL Server's own dialect (batches separated by GO lines).
-- Every table and column that the C# services (004_ElvelixDataServices), their models
-- (003_ElvelixDataModel) and the VB programs (001_EvnorelMenu, 002_LanteVan) read or write, with
-- the types their readers take (`reader[i] as int?` gets null on any other type), and the stored
-- procedures they call. Where the code reads SELECT * by position, the column order here is the
-- one it needs. The SQL Server stand-in (stubs/SqlServerStandIn) builds a fresh, empty database
-- from this file at each start. StatoRecord columns hold '1' (live) or '0' (removed).

-- Read with SELECT * by position (0..12): keep this column order.
CREATE TABLE dbo.RPT_LEGAMI_REPORT (
    ID_REPORT int IDENTITY(1,1) NOT NULL,
    NOME_REPORT varchar(255) NULL,
    NOME_RTP varchar(255) NULL,
    FILE_RTP varchar(255) NULL,
    PRINT_DEFAULT varchar(255) NULL,
    DEFAULT_1 varchar(255) NULL,
    DEFAULT_2 varchar(255) NULL,
    DEFAULT_3 varchar(255) NULL,
    DEFAULT_4 varchar(255) NULL,
    STATO_VALIDITA varchar(10) NULL,
    DATA_MODIFICA datetime NULL,
    WORKSTATION varchar(255) NULL,
    destinationPath varchar(255) NULL,
    PRIMARY KEY (ID_REPORT)
)
GO

CREATE TABLE dbo.WorkStationStampantePredefinita (
    ID_WorkStationStampantePredefinita int IDENTITY(1,1) NOT NULL,
    StampantePredefinita varchar(255) NULL,
    WorkStation varchar(255) NULL,
    ID_RptLegamiReport int NULL,
    PRIMARY KEY (ID_WorkStationStampantePredefinita)
)
GO

-- Read with SELECT * by position: Fields(0) codice, Fields(1) ragsociale, Fields(18) Database.
-- The licence-expiry check TimeLive (001 ControlloAttivazione.vb) reads DATLIC only when the table
-- has 72 columns or more: the spare columns keep it in force.
CREATE TABLE dbo.ANAZIENDA (
    codice varchar(20) NOT NULL,
    ragsociale varchar(255) NULL,
    indirizzo varchar(255) NULL,
    cap varchar(10) NULL,
    città varchar(50) NULL,
    prov varchar(10) NULL,
    tel1 varchar(50) NULL,
    tel2 varchar(50) NULL,
    tel3 varchar(50) NULL,
    e_mail varchar(255) NULL,
    pi varchar(20) NULL,
    parametri varchar(100) NULL,
    Parametri2 varchar(100) NULL,
    Euro varchar(1) NULL,
    spare01 varchar(50) NULL,
    spare02 varchar(50) NULL,
    spare03 varchar(50) NULL,
    spare04 varchar(50) NULL,
    [Database] varchar(20) NULL,
    DATLIC datetime NULL,
    spare05 varchar(50) NULL,
    spare06 varchar(50) NULL,
    spare07 varchar(50) NULL,
    spare08 varchar(50) NULL,
    spare09 varchar(50) NULL,
    spare10 varchar(50) NULL,
    spare11 varchar(50) NULL,
    spare12 varchar(50) NULL,
    spare13 varchar(50) NULL,
    spare14 varchar(50) NULL,
    spare15 varchar(50) NULL,
    spare16 varchar(50) NULL,
    spare17 varchar(50) NULL,
    spare18 varchar(50) NULL,
    spare19 varchar(50) NULL,
    spare20 varchar(50) NULL,
    spare21 varchar(50) NULL,
    spare22 varchar(50) NULL,
    spare23 varchar(50) NULL,
    spare24 varchar(50) NULL,
    spare25 varchar(50) NULL,
    spare26 varchar(50) NULL,
    spare27 varchar(50) NULL,
    spare28 varchar(50) NULL,
    spare29 varchar(50) NULL,
    spare30 varchar(50) NULL,
    spare31 varchar(50) NULL,
    spare32 varchar(50) NULL,
    spare33 varchar(50) NULL,
    spare34 varchar(50) NULL,
    spare35 varchar(50) NULL,
    spare36 varchar(50) NULL,
    spare37 varchar(50) NULL,
    spare38 varchar(50) NULL,
    spare39 varchar(50) NULL,
    spare40 varchar(50) NULL,
    spare41 varchar(50) NULL,
    spare42 varchar(50) NULL,
    spare43 varchar(50) NULL,
    spare44 varchar(50) NULL,
    spare45 varchar(50) NULL,
    spare46 varchar(50) NULL,
    spare47 varchar(50) NULL,
    spare48 varchar(50) NULL,
    spare49 varchar(50) NULL,
    spare50 varchar(50) NULL,
    spare51 varchar(50) NULL,
    spare52 varchar(50) NULL,
    spare53 varchar(50) NULL,
    spare54 varchar(50) NULL,
    spare55 varchar(50) NULL,
    spare56 varchar(50) NULL,
    PRIMARY KEY (codice)
)
GO

CREATE TABLE dbo.ANACLIFOR (
    codana varchar(20) NOT NULL,
    partitaiva varchar(20) NULL,
    codicefisc varchar(20) NULL,
    ragsoc varchar(255) NULL,
    indirizzo varchar(255) NULL,
    cap varchar(10) NULL,
    comune varchar(50) NULL,
    provincia varchar(10) NULL,
    telefono varchar(50) NULL,
    fax varchar(50) NULL,
    email varchar(255) NULL,
    Sito varchar(255) NULL,
    PRIMARY KEY (codana)
)
GO

CREATE TABLE dbo.ANACLIFORDES (
    codana varchar(20) NOT NULL,
    progressivo int NOT NULL,
    ragsoc varchar(255) NULL,
    datiagg varchar(255) NULL,
    indirizzo varchar(255) NULL,
    cap varchar(10) NULL,
    comune varchar(50) NULL,
    provincia varchar(10) NULL,
    telefono varchar(50) NULL,
    fax varchar(50) NULL,
    email varchar(255) NULL,
    personadacontattare varchar(255) NULL,
    IDLinea float NULL,
    Gchiusura float NULL,
    IDAgente varchar(50) NULL,
    PRIMARY KEY (codana,progressivo)
)
GO

-- codice is '1' + ANACLIFOR.codana.
CREATE TABLE dbo.CLIENTI (
    codice varchar(20) NULL,
    codazienda varchar(20) NULL,
    IDLinea float NULL,
    idtabtipodoc int NULL
)
GO

-- codice is '2' + ANACLIFOR.codana.
CREATE TABLE dbo.FORNITO (
    codice varchar(20) NOT NULL,
    PRIMARY KEY (codice)
)
GO

CREATE TABLE dbo.TABAGENTI (
    codice varchar(50) NOT NULL,
    nome varchar(255) NULL,
    PRIMARY KEY (codice)
)
GO

CREATE TABLE dbo.fordes (
    id int IDENTITY(1,1) NOT NULL,
    idfornitore varchar(20) NULL,
    idcliente varchar(20) NULL,
    iddest float NULL,
    stato varchar(50) NULL,
    codicedelforn varchar(50) NULL,
    PRIMARY KEY (id)
)
GO

CREATE TABLE dbo.tabmarchi (
    id int IDENTITY(1,1) NOT NULL,
    descrizione varchar(255) NULL,
    CodGru varchar(50) NULL,
    PRIMARY KEY (id)
)
GO

CREATE TABLE dbo.tablinee (
    id int IDENTITY(1,1) NOT NULL,
    descrizione varchar(255) NULL,
    idmarchio int NULL,
    PRIMARY KEY (id)
)
GO

CREATE TABLE dbo.tabtipodoc (
    id int IDENTITY(1,1) NOT NULL,
    descrizione varchar(255) NULL,
    PRIMARY KEY (id)
)
GO

-- idtipodoc int: joined to tabtipodoc.id and read as int.
CREATE TABLE dbo.forlinee (
    id int IDENTITY(1,1) NOT NULL,
    StatoRecord varchar(10) NULL,
    idlinea int NULL,
    idmarchio int NULL,
    idtipodoc int NULL,
    idarticolo varchar(50) NULL,
    idfornitore varchar(20) NULL,
    PRIMARY KEY (id)
)
GO

CREATE TABLE dbo.TABPAGAMENTI (
    codice varchar(50) NOT NULL,
    descr varchar(255) NULL,
    PRIMARY KEY (codice)
)
GO

CREATE TABLE dbo.tabiva (
    codice varchar(50) NOT NULL,
    descrizione varchar(255) NULL,
    aliquota int NULL,
    PRIMARY KEY (codice)
)
GO

CREATE TABLE dbo.CAUMAG (
    codice varchar(50) NOT NULL,
    descrizione varchar(255) NULL,
    PRIMARY KEY (codice)
)
GO

CREATE TABLE dbo.CAUCON (
    codice varchar(50) NOT NULL,
    descrizione varchar(255) NULL,
    PRIMARY KEY (codice)
)
GO

CREATE TABLE dbo.TABLISTINI (
    codazienda varchar(20) NULL,
    codice varchar(50) NULL,
    descrizione varchar(255) NULL,
    sconto1 int NULL,
    sconto2 int NULL,
    sconto3 int NULL,
    sconto4 int NULL,
    sconto5 int NULL
)
GO

-- Read with SELECT * by position (0..14): nine causal codes, then six VAT codes.
CREATE TABLE dbo.contropartite (
    causalefattura varchar(50) NULL,
    causalenotacredito varchar(50) NULL,
    causalenoteaddebito varchar(50) NULL,
    causaleincasso varchar(50) NULL,
    causaleeffetti varchar(50) NULL,
    causalelibera1 varchar(50) NULL,
    causalelibera2 varchar(50) NULL,
    causalelibera3 varchar(50) NULL,
    causalelibera4 varchar(50) NULL,
    codivaart15 varchar(50) NULL,
    codivaspeseimballo varchar(50) NULL,
    codivaspesetrasporto varchar(50) NULL,
    codivaspesevarie varchar(50) NULL,
    codivalibera1 varchar(50) NULL,
    codivalibera2 varchar(50) NULL
)
GO

CREATE TABLE dbo.Zona (
    StatoRecord varchar(10) NULL,
    DataModifica datetime NULL,
    WorkstationUtente varchar(255) NULL,
    IDZona int IDENTITY(1,1) NOT NULL,
    CodiceZona varchar(50) NULL,
    DescrizioneZona varchar(255) NULL,
    TipoZona varchar(50) NULL,
    IDMagazzino int NULL,
    PRIMARY KEY (IDZona)
)
GO

CREATE TABLE dbo.ClasseDimensionale (
    StatoRecord varchar(10) NULL,
    DataModifica datetime NULL,
    WorkstationUtente varchar(255) NULL,
    IDClasseDimensionale int IDENTITY(1,1) NOT NULL,
    CodiceClasseDimensionale varchar(50) NULL,
    DescrizioneClasseDimensionale varchar(255) NULL,
    PRIMARY KEY (IDClasseDimensionale)
)
GO

CREATE TABLE dbo.ARTANAG (
    codiceint varchar(20) NOT NULL,
    codice varchar(50) NULL,
    descrizione varchar(255) NULL,
    famiglia varchar(50) NULL,
    codreparto int NULL,
    codazienda varchar(20) NULL,
    unmisura varchar(10) NULL,
    codiva varchar(50) NULL,
    TipoArt varchar(10) NULL,
    coefficienti1 float NULL,
    coefficienti2 float NULL,
    coefficienti3 float NULL,
    PRIMARY KEY (codiceint)
)
GO

-- Departments: codice = ARTANAG.codreparto.
CREATE TABLE dbo.TABREPA (
    codice int NOT NULL,
    PRIMARY KEY (codice)
)
GO

CREATE TABLE dbo.ARTBARRE (
    codiceabarre varchar(50) NOT NULL,
    codiceintart varchar(20) NULL,
    PRIMARY KEY (codiceabarre)
)
GO

CREATE TABLE dbo.artforn (
    codiceintart varchar(20) NULL,
    codiceforn varchar(20) NULL,
    codiceartforn varchar(50) NULL,
    prezzoeuro float NULL,
    pzcar float NULL,
    carstr float NULL,
    carped int NULL,
    dtultagg datetime NULL
)
GO

-- codlist (the price list, TABLISTINI.codice) is what Usp_ListinoArticolo and
-- Usp_ListiniClienteArticolo select on; rows with dal and al set are promotions.
CREATE TABLE dbo.ARTLIST (
    progressivo int IDENTITY(1,1) NOT NULL,
    codiceintart varchar(20) NULL,
    codlist varchar(50) NULL,
    codicecliente varchar(20) NULL,
    prezzoeuro float NULL,
    sconto1 float NULL,
    sconto2 float NULL,
    sconto3 float NULL,
    sconto4 float NULL,
    sconto5 float NULL,
    dal datetime NULL,
    al datetime NULL,
    provvigione float NULL,
    ricarica float NULL,
    margine float NULL,
    PRIMARY KEY (progressivo)
)
GO

-- anno int as read; the callers filter it with a text parameter, which SQL Server converts.
CREATE TABLE dbo.ARTTOTA (
    codiceintart varchar(20) NULL,
    magazzino varchar(50) NULL,
    anno int NULL,
    quant29 float NULL,
    valore29 float NULL
)
GO

CREATE TABLE dbo.ArticoliLogs (
    data datetime NULL,
    Tabella varchar(50) NULL,
    Descrizione varchar(255) NULL,
    Codice varchar(50) NULL,
    CodiceInternoArticolo varchar(20) NULL,
    Operazione varchar(50) NULL,
    OldCodice varchar(50) NULL,
    OldPrezzo float NULL,
    NewPrezzo float NULL,
    CodiceBarre varchar(50) NULL
)
GO

CREATE TABLE dbo.artassociazioneprezzi (
    dal datetime NULL,
    al datetime NULL
)
GO

CREATE TABLE dbo.MANUCASSE (
    codiceintart varchar(20) NULL,
    azienda varchar(20) NULL,
    data datetime NULL,
    operazione varchar(1) NULL,
    flagdhs varchar(1) NULL,
    FlagFrontalini varchar(1) NULL,
    staeti varchar(1) NULL
)
GO

CREATE TABLE dbo.Magazzino (
    StatoRecord varchar(10) NULL,
    DataModifica datetime NULL,
    WorkstationUtente varchar(255) NULL,
    IDMagazzino int IDENTITY(1,1) NOT NULL,
    CodiceMagazzino varchar(50) NULL,
    DescrizioneMagazzino varchar(255) NULL,
    Indirizzo varchar(255) NULL,
    Cap varchar(10) NULL,
    Localita varchar(50) NULL,
    CodiceAziendaProprietaria varchar(20) NULL,
    RagioneSocialeAzienda varchar(255) NULL,
    IndirizzoAzienda varchar(255) NULL,
    CapAzienda varchar(10) NULL,
    CittaAzienda varchar(50) NULL,
    Interno1Telefono varchar(50) NULL,
    Interno2Telefono varchar(50) NULL,
    Interno3Telefono varchar(50) NULL,
    Interno4Telefono varchar(50) NULL,
    Interno5Telefono varchar(50) NULL,
    DescrizioneInterno1 varchar(50) NULL,
    DescrizioneInterno2 varchar(50) NULL,
    DescrizioneInterno3 varchar(50) NULL,
    DescrizioneInterno4 varchar(50) NULL,
    DescrizioneInterno5 varchar(50) NULL,
    TipoGestione varchar(50) NULL,
    PRIMARY KEY (IDMagazzino)
)
GO

-- Read with SELECT * by position (0..20): keep this column order.
-- PuntoStop int: eight readers take it as int, one as bool.
CREATE TABLE dbo.MappaMagazzino (
    StatoRecord varchar(10) NULL,
    DataModifica datetime NULL,
    WorkstationUtente varchar(255) NULL,
    IDMappa int IDENTITY(1,1) NOT NULL,
    CodiceMappa varchar(50) NULL,
    IDMagazzino int NULL,
    IDZona int NULL,
    Corridoio varchar(50) NULL,
    Box varchar(50) NULL,
    Posto varchar(50) NULL,
    Lato varchar(50) NULL,
    Piano varchar(50) NULL,
    Tipo varchar(50) NULL,
    Altezza int NULL,
    Larghezza int NULL,
    Profondita int NULL,
    Classe varchar(50) NULL,
    Stato varchar(50) NULL,
    SequenzaPrelievo int NULL,
    DataInventario datetime NULL,
    PuntoStop int NULL,
    PRIMARY KEY (IDMappa)
)
GO

-- Read with SELECT * by position (0 id, 1 data).
-- codcau is text as read; GetMagazzini compares it with numbers, which SQL Server converts.
CREATE TABLE dbo.MOVMAG (
    id int IDENTITY(1,1) NOT NULL,
    data datetime NULL,
    numero int NULL,
    numeroalfa varchar(50) NULL,
    magazzino varchar(50) NULL,
    codiceintart varchar(20) NULL,
    unitmisura varchar(10) NULL,
    qtpedane float NULL,
    cartxpedane float NULL,
    qtstrati float NULL,
    cartxstrato float NULL,
    qtcartoni float NULL,
    pzxcartoni float NULL,
    qtpezzi float NULL,
    prezzolire float NULL,
    prezzoeuro float NULL,
    sconto1 float NULL,
    sconto2 float NULL,
    sconto3 float NULL,
    sconto4 float NULL,
    sconto5 float NULL,
    tipoultsconto varchar(50) NULL,
    qtimpmin float NULL,
    importosconto float NULL,
    qtsconto int NULL,
    prezzonetto float NULL,
    codiva varchar(50) NULL,
    tipoprovv varchar(50) NULL,
    provv int NULL,
    qtconsegnata float NULL,
    qtnonconsegnata float NULL,
    codazienda varchar(20) NULL,
    qttotale float NULL,
    codintord float NULL,
    qtdaevadere float NULL,
    idmovimento float NULL,
    lib2 varchar(50) NULL,
    lib3 varchar(50) NULL,
    lib4 varchar(50) NULL,
    lib5 varchar(50) NULL,
    lib6 varchar(50) NULL,
    codclifor varchar(20) NULL,
    agente varchar(50) NULL,
    codlist varchar(50) NULL,
    codcau varchar(50) NULL,
    Filiale varchar(50) NULL,
    Taborigine varchar(50) NULL,
    TrasmFiliale varchar(50) NULL,
    PRIMARY KEY (id)
)
GO

-- ColliXPallet int: five readers take it as int, two as double.
CREATE TABLE dbo.PartiteMagazzinoTestate (
    StatoRecord varchar(10) NULL,
    DataModifica datetime NULL,
    WorkstationUtente varchar(255) NULL,
    IDPartiteMagazzinoTestate bigint IDENTITY(1,1) NOT NULL,
    Blister int NULL,
    CodiceInternoArticolo varchar(20) NULL,
    ColliXPallet int NULL,
    Data datetime NULL,
    IDClasseDimensionale int NULL,
    IDLotto int NULL,
    IDMappa int NULL,
    CodiceMappa varchar(50) NULL,
    Matricola varchar(20) NULL,
    PezziXCollo float NULL,
    QuantitaColli float NULL,
    QuantitaPezzi float NULL,
    RiferimentoMappa varchar(50) NULL,
    Stato varchar(50) NULL,
    IDMovMag int NULL,
    IDDocumentoOrigine int NULL,
    TabellaOrigine varchar(50) NULL,
    Tipo varchar(50) NULL,
    IDPartiteMagazzinoTestateOrigine bigint NULL,
    PRIMARY KEY (IDPartiteMagazzinoTestate)
)
GO

CREATE TABLE dbo.PartiteMagazzinoDettaglio (
    StatoRecord varchar(10) NULL,
    DataModifica datetime NULL,
    WorkstationUtente varchar(255) NULL,
    IDPartiteMagazzinoDettaglio bigint IDENTITY(1,1) NOT NULL,
    Matricola varchar(20) NULL,
    IDMappaInizio int NULL,
    RiferimentoMappaInizio varchar(50) NULL,
    IDMappaFine int NULL,
    RiferimentoMappaFine varchar(50) NULL,
    DataInizio datetime NULL,
    DataFine datetime NULL,
    IDPartiteMagazzinoTestata bigint NULL,
    IDPartiteMagazzinoTestataProvenienza bigint NULL,
    CodiceInternoArticolo varchar(20) NULL,
    CausalePartiteDettaglio varchar(50) NULL,
    QuantitaColli float NULL,
    QuantitaPezzi float NULL,
    ColliXPallet float NULL,
    PezziXCollo float NULL,
    Blister int NULL,
    Stato varchar(50) NULL,
    IDOperatore int NULL,
    NomeOperatore varchar(255) NULL,
    Sospensioni bit NULL,
    CodiceInterlocutore varchar(20) NULL,
    Giacenza float NULL,
    PRIMARY KEY (IDPartiteMagazzinoDettaglio)
)
GO

CREATE TABLE dbo.PausePartiteDettaglio (
    StatoRecord varchar(10) NULL,
    DataModifica datetime NULL,
    WorkstationUtente varchar(255) NULL,
    IDPausePartiteDettaglio bigint IDENTITY(1,1) NOT NULL,
    IDPartiteMagazzinoDettaglio bigint NULL,
    CausalePausa varchar(50) NULL,
    InizioPausa datetime NULL,
    FinePausa datetime NULL,
    IDOperatore int NULL,
    NomeOperatore varchar(255) NULL,
    PRIMARY KEY (IDPausePartiteDettaglio)
)
GO

-- Read with SELECT TOP 1 * by position: column 0 is the serial (UltimaMatricola).
CREATE TABLE dbo.Matricola (
    UltimaMatricola varchar(20) NULL,
    StatoRecord varchar(10) NULL,
    DataModifica datetime NULL,
    WorkstationUtente varchar(255) NULL
)
GO

-- codintord float as written and as in the other tables; two readers take it as double, two as int.
CREATE TABLE dbo.tracciabilita (
    pgr int IDENTITY(1,1) NOT NULL,
    lotto varchar(50) NULL,
    dtscad datetime NULL,
    tipo varchar(50) NULL,
    doc varchar(50) NULL,
    codiceintart varchar(20) NULL,
    dtdoc datetime NULL,
    codclifor varchar(20) NULL,
    qt float NULL,
    qtv float NULL,
    codintord float NULL,
    tipodoc varchar(50) NULL,
    magazzino varchar(50) NULL,
    lottopro varchar(50) NULL,
    nprgriga float NULL,
    Autoriz_fitosanitaria varchar(50) NULL,
    Regione varchar(50) NULL,
    Tipo_passaporto varchar(50) NULL,
    Doc_Commerc varchar(50) NULL,
    IdTracesistenza bigint NULL,
    PRIMARY KEY (pgr)
)
GO

CREATE TABLE dbo.tracesistenza (
    id bigint IDENTITY(1,1) NOT NULL,
    lotto varchar(50) NULL,
    codiceintart varchar(20) NULL,
    doc varchar(50) NULL,
    tipo varchar(50) NULL,
    forn varchar(20) NULL,
    qt float NULL,
    dtdoc datetime NULL,
    Mag varchar(50) NULL,
    dtscad datetime NULL,
    idtracciabilitacarico bigint NULL,
    PRIMARY KEY (id)
)
GO

CREATE TABLE dbo.TmpListaPeso (
    IDTmpListaPeso bigint IDENTITY(1,1) NOT NULL,
    EanArticolo varchar(50) NULL,
    Peso float NULL,
    CodiceInternoArticolo varchar(20) NULL,
    Data datetime NULL,
    IDOperatore int NULL,
    CodiceInternoOrdine bigint NULL,
    IDTmpPartiteSospesi bigint NULL,
    PRIMARY KEY (IDTmpListaPeso)
)
GO

CREATE TABLE dbo.TmpPartiteSospesi (
    IDTmpPartiteSospesi bigint IDENTITY(1,1) NOT NULL,
    IDDocumento bigint NULL,
    TabellaRiferimento varchar(50) NULL,
    IDOperatore int NULL,
    Operatore varchar(255) NULL,
    DataModifica datetime NULL,
    StatoRecord varchar(10) NULL,
    IDMappaOrigine int NULL,
    RiferimentoMappaOrigine varchar(50) NULL,
    CodiceMappaOrigine varchar(50) NULL,
    MatricolaDestinazione varchar(20) NULL,
    CausalePartiteMagazzino varchar(50) NULL,
    DataInizio datetime NULL,
    CodiceArticolo varchar(50) NULL,
    CodiceInternoArticolo varchar(20) NULL,
    DescrizioneArticolo varchar(255) NULL,
    Pezzi float NULL,
    PzXCollo float NULL,
    Colli float NULL,
    CoefficentePeso float NULL,
    Stato varchar(50) NULL,
    IDLotto int NULL,
    Lotto varchar(50) NULL,
    SequenzaPrelievo int NULL,
    DataScadenza datetime NULL,
    CodiceEAN varchar(50) NULL,
    IDSubOrdine int NULL,
    TipoArticolo varchar(50) NULL,
    PezziTotale float NULL,
    IDPartiteMagazzinoTestateOrigine bigint NULL,
    PRIMARY KEY (IDTmpPartiteSospesi)
)
GO

CREATE TABLE dbo.NOTETESTATE (
    codiceordine int IDENTITY(1,1) NOT NULL,
    codazienda varchar(20) NULL,
    data datetime NULL,
    numero int NULL,
    numeroalfa varchar(50) NULL,
    codclifor varchar(20) NULL,
    codpag varchar(50) NULL,
    codspe varchar(50) NULL,
    acconto float NULL,
    spesetra float NULL,
    speseacc float NULL,
    speseinc float NULL,
    speseart15 float NULL,
    sc1 float NULL,
    sc2 float NULL,
    sc3 float NULL,
    sc4 float NULL,
    sc5 float NULL,
    agente varchar(50) NULL,
    codlist varchar(50) NULL,
    coddes int NULL,
    codcau varchar(50) NULL,
    numbollafor int NULL,
    alfabollafor varchar(50) NULL,
    databollafor datetime NULL,
    numfattfor int NULL,
    alfafattfor varchar(50) NULL,
    datafattfor datetime NULL,
    note varchar(255) NULL,
    dtconsegna datetime NULL,
    dtpartpaga datetime NULL,
    spesetraperc int NULL,
    codesiva varchar(50) NULL,
    porto varchar(50) NULL,
    AspettoBeni varchar(50) NULL,
    DteOraTrasporto varchar(50) NULL,
    NumRicevuta float NULL,
    AlfaRicevuta varchar(50) NULL,
    DataRicevuta datetime NULL,
    NumBollaTV float NULL,
    AlfaTv varchar(50) NULL,
    DataTv datetime NULL,
    TotFat float NULL,
    TotIv float NULL,
    TotR float NULL,
    TotN float NULL,
    Peso float NULL,
    Codicefor varchar(20) NULL,
    AnnuInevaso varchar(50) NULL,
    CodCauCon varchar(50) NULL,
    TipDoc varchar(50) NULL,
    CauAnn varchar(50) NULL,
    CodMag varchar(50) NULL,
    CodGru varchar(50) NULL,
    IDDocumentoRiferimento bigint NULL,
    PRIMARY KEY (codiceordine)
)
GO

CREATE TABLE dbo.IMPETESTATE (
    codiceordine int IDENTITY(1,1) NOT NULL,
    codazienda varchar(20) NULL,
    data datetime NULL,
    numero int NULL,
    numeroalfa varchar(50) NULL,
    codclifor varchar(20) NULL,
    codpag varchar(50) NULL,
    codspe varchar(50) NULL,
    acconto float NULL,
    spesetra float NULL,
    speseacc float NULL,
    speseinc float NULL,
    speseart15 float NULL,
    sc1 float NULL,
    sc2 float NULL,
    sc3 float NULL,
    sc4 float NULL,
    sc5 float NULL,
    agente varchar(50) NULL,
    codlist varchar(50) NULL,
    coddes int NULL,
    codcau varchar(50) NULL,
    numbollafor int NULL,
    alfabollafor varchar(50) NULL,
    databollafor datetime NULL,
    numfattfor int NULL,
    alfafattfor varchar(50) NULL,
    datafattfor datetime NULL,
    note varchar(255) NULL,
    dtconsegna datetime NULL,
    dtpartpaga datetime NULL,
    spesetraperc int NULL,
    codesiva varchar(50) NULL,
    porto varchar(50) NULL,
    AspettoBeni varchar(50) NULL,
    DteOraTrasporto varchar(50) NULL,
    NumRicevuta float NULL,
    AlfaRicevuta varchar(50) NULL,
    DataRicevuta datetime NULL,
    NumBollaTV float NULL,
    AlfaTv varchar(50) NULL,
    DataTv datetime NULL,
    TotFat float NULL,
    TotIv float NULL,
    TotR float NULL,
    TotN float NULL,
    Peso float NULL,
    Codicefor varchar(20) NULL,
    AnnuInevaso varchar(50) NULL,
    CodCauCon varchar(50) NULL,
    TipDoc varchar(50) NULL,
    CauAnn varchar(50) NULL,
    CodMag varchar(50) NULL,
    CodGru varchar(50) NULL,
    IDDocumentoRiferimento bigint NULL,
    PRIMARY KEY (codiceordine)
)
GO

CREATE TABLE dbo.ORDINITESTATE (
    codiceordine int IDENTITY(1,1) NOT NULL,
    codazienda varchar(20) NULL,
    data datetime NULL,
    numero int NULL,
    numeroalfa varchar(50) NULL,
    codclifor varchar(20) NULL,
    codpag varchar(50) NULL,
    codspe varchar(50) NULL,
    acconto float NULL,
    spesetra float NULL,
    speseacc float NULL,
    speseinc float NULL,
    speseart15 float NULL,
    sc1 float NULL,
    sc2 float NULL,
    sc3 float NULL,
    sc4 float NULL,
    sc5 float NULL,
    scontolire float NULL,
    agente varchar(50) NULL,
    codlist varchar(50) NULL,
    coddes int NULL,
    codcau varchar(50) NULL,
    numbollafor int NULL,
    alfabollafor varchar(50) NULL,
    databollafor datetime NULL,
    numfattfor int NULL,
    alfafattfor varchar(50) NULL,
    datafattfor datetime NULL,
    note varchar(255) NULL,
    dtconsegna datetime NULL,
    dtpartpaga datetime NULL,
    spesetraperc int NULL,
    codesiva varchar(50) NULL,
    porto varchar(50) NULL,
    AspettoBeni varchar(50) NULL,
    DteOraTrasporto varchar(50) NULL,
    NumRicevuta float NULL,
    AlfaRicevuta varchar(50) NULL,
    DataRicevuta datetime NULL,
    NumBollaTV float NULL,
    AlfaTv varchar(50) NULL,
    DataTv datetime NULL,
    TotFat float NULL,
    TotIv float NULL,
    TotR float NULL,
    TotN float NULL,
    Peso float NULL,
    Codicefor varchar(20) NULL,
    AnnuInevaso varchar(50) NULL,
    CodCauCon varchar(50) NULL,
    codcliforfatt varchar(20) NULL,
    Trasmesso varchar(50) NULL,
    ScFinanz float NULL,
    Prenotazione bit NULL,
    PRIMARY KEY (codiceordine)
)
GO

CREATE TABLE dbo.NOTEMOVIM (
    id int IDENTITY(1,1) NOT NULL,
    data datetime NULL,
    numero int NULL,
    numeroalfa varchar(50) NULL,
    magazzino varchar(50) NULL,
    codiceintart varchar(20) NULL,
    unitmisura varchar(10) NULL,
    qtpedane float NULL,
    cartxpedane int NULL,
    qtstrati float NULL,
    cartxstrato float NULL,
    qtcartoni float NULL,
    pzxcartoni float NULL,
    qtpezzi float NULL,
    prezzoeuro float NULL,
    sconto1 float NULL,
    sconto2 float NULL,
    sconto3 float NULL,
    sconto4 float NULL,
    sconto5 float NULL,
    tipoultsconto varchar(50) NULL,
    qtimpmin float NULL,
    qtsconto float NULL,
    importoscontato float NULL,
    prezzonetto float NULL,
    codiva varchar(50) NULL,
    tipoprovv varchar(50) NULL,
    provv int NULL,
    qtconsegnata float NULL,
    qtnonconsegnata float NULL,
    codazienda varchar(20) NULL,
    qttotale float NULL,
    codintord float NULL,
    qtdaevadere float NULL,
    idmovimento float NULL,
    qtmag01 float NULL,
    prezzo01 float NULL,
    qtmag02 float NULL,
    prezzo02 float NULL,
    descrizione varchar(255) NULL,
    RifLotto varchar(50) NULL,
    CauRig varchar(50) NULL,
    CauAnnRig varchar(50) NULL,
    IDLotto int NULL,
    PRIMARY KEY (id)
)
GO

CREATE TABLE dbo.IMPEMOVIM (
    id int IDENTITY(1,1) NOT NULL,
    data datetime NULL,
    numero int NULL,
    numeroalfa varchar(50) NULL,
    magazzino varchar(50) NULL,
    codiceintart varchar(20) NULL,
    unitmisura varchar(10) NULL,
    qtpedane float NULL,
    cartxpedane int NULL,
    qtstrati float NULL,
    cartxstrato float NULL,
    qtcartoni float NULL,
    pzxcartoni float NULL,
    qtpezzi float NULL,
    prezzoeuro float NULL,
    sconto1 float NULL,
    sconto2 float NULL,
    sconto3 float NULL,
    sconto4 float NULL,
    sconto5 float NULL,
    tipoultsconto varchar(50) NULL,
    qtimpmin float NULL,
    qtsconto int NULL,
    importoscontato float NULL,
    prezzonetto float NULL,
    codiva varchar(50) NULL,
    tipoprovv varchar(50) NULL,
    provv int NULL,
    qtconsegnata float NULL,
    qtnonconsegnata float NULL,
    codazienda varchar(20) NULL,
    qttotale float NULL,
    codintord int NULL,
    qtdaevadere float NULL,
    idmovimento float NULL,
    qtmag01 float NULL,
    prezzo01 float NULL,
    qtmag02 float NULL,
    prezzo02 float NULL,
    descrizione varchar(255) NULL,
    RifLotto varchar(50) NULL,
    CauRig varchar(50) NULL,
    CauAnnRig varchar(50) NULL,
    PRIMARY KEY (id)
)
GO

-- cartxstrato float: three readers take it as double, two as int.
CREATE TABLE dbo.ORDINIMOVIM (
    id int IDENTITY(1,1) NOT NULL,
    data datetime NULL,
    numero int NULL,
    numeroalfa varchar(50) NULL,
    magazzino varchar(50) NULL,
    codiceintart varchar(20) NULL,
    unitmisura varchar(10) NULL,
    qtpedane float NULL,
    cartxpedane int NULL,
    qtstrati float NULL,
    cartxstrato float NULL,
    qtcartoni float NULL,
    pzxcartoni float NULL,
    qtpezzi float NULL,
    prezzoeuro float NULL,
    sconto1 float NULL,
    sconto2 float NULL,
    sconto3 float NULL,
    sconto4 float NULL,
    sconto5 float NULL,
    tipoultsconto varchar(50) NULL,
    qtimpmin float NULL,
    qtsconto float NULL,
    importoscontato float NULL,
    prezzonetto float NULL,
    codiva varchar(50) NULL,
    tipoprovv varchar(50) NULL,
    provv int NULL,
    qtconsegnata float NULL,
    qtnonconsegnata float NULL,
    codazienda varchar(20) NULL,
    qttotale float NULL,
    codintord float NULL,
    qtdaevadere float NULL,
    idmovimento float NULL,
    qtmag01 float NULL,
    prezzo01 float NULL,
    qtmag02 float NULL,
    prezzo02 float NULL,
    descrizione varchar(255) NULL,
    Tracciabilita varchar(50) NULL,
    Centro varchar(50) NULL,
    Tipomov varchar(50) NULL,
    RifLotto varchar(50) NULL,
    CauRig varchar(50) NULL,
    CauAnnRig varchar(50) NULL,
    PRIMARY KEY (id)
)
GO

CREATE TABLE dbo.OrdineMultiploTestate (
    StatoRecord varchar(10) NULL,
    DataModifica datetime NULL,
    WorkstationUtente varchar(255) NULL,
    IDOrdineMultiploTestate bigint IDENTITY(1,1) NOT NULL,
    TipoDocumento varchar(50) NULL,
    CodiceAzienda varchar(20) NULL,
    DataDocumento datetime NULL,
    Numero int NULL,
    NumeroAlfa varchar(50) NULL,
    IDCliente varchar(20) NULL,
    CodicePagamento varchar(50) NULL,
    CodiceSpedizione varchar(50) NULL,
    CodiceAgente varchar(50) NULL,
    CodiceListino varchar(50) NULL,
    CodiceDestinazione int NULL,
    StatoDocumento varchar(50) NULL,
    TotaleDocumento decimal(18,4) NULL,
    TotaleIvaDocumento decimal(18,4) NULL,
    TotaleImponibileDocumento decimal(18,4) NULL,
    DataPrevistaConsegna datetime NULL,
    DataConsegna datetime NULL,
    Acconto decimal(18,4) NULL,
    SpeseTrasporto decimal(18,4) NULL,
    SpeseAccessorie decimal(18,4) NULL,
    SpeseIncasso decimal(18,4) NULL,
    SpeseArt15 decimal(18,4) NULL,
    CodiceEsenzioneIva varchar(50) NULL,
    Sconto1 decimal(18,4) NULL,
    Sconto2 decimal(18,4) NULL,
    Sconto3 decimal(18,4) NULL,
    Sconto4 decimal(18,4) NULL,
    Sconto5 decimal(18,4) NULL,
    CodiceCausaleMagazzino varchar(50) NULL,
    CodiceCausaleContabile varchar(50) NULL,
    IDMagazzino int NULL,
    Porto varchar(50) NULL,
    AspettoBeni varchar(50) NULL,
    Peso decimal(18,4) NULL,
    NumeroColli int NULL,
    Note varchar(255) NULL,
    DataOraTrasporto datetime NULL,
    DataInizioPagamento datetime NULL,
    SpeseTrasportoPercentuale decimal(18,4) NULL,
    IDDocumentoRiferimento bigint NULL,
    IsLocked bit NULL,
    LockedBy varchar(255) NULL,
    PRIMARY KEY (IDOrdineMultiploTestate)
)
GO

CREATE TABLE dbo.OrdineMultiploMovimenti (
    StatoRecord varchar(10) NULL,
    DataModifica datetime NULL,
    WorkstationUtente varchar(255) NULL,
    IDOrdineMultiploMovimenti bigint IDENTITY(1,1) NOT NULL,
    IDOrdineMultiploTestate bigint NULL,
    CodiceAzienda varchar(20) NULL,
    Data datetime NULL,
    CodiceInternoArticolo varchar(20) NULL,
    CodiceArticolo varchar(50) NULL,
    Descrizione varchar(255) NULL,
    UnitaMisura varchar(10) NULL,
    QuantitaPezzi decimal(18,4) NULL,
    QuantitaCartoni decimal(18,4) NULL,
    QuantitaStrati decimal(18,4) NULL,
    QuantitaPedane decimal(18,4) NULL,
    PezziXCartone decimal(18,4) NULL,
    ColliXStrato decimal(18,4) NULL,
    ColliXPedana decimal(18,4) NULL,
    PezziTotale decimal(18,4) NULL,
    PezziConsegnati decimal(18,4) NULL,
    PezziNonConsegnati decimal(18,4) NULL,
    PezziDaEvadere decimal(18,4) NULL,
    Prezzo decimal(18,4) NULL,
    Importo decimal(18,4) NULL,
    CodiceIva varchar(50) NULL,
    DescrizioneIva varchar(255) NULL,
    AliquotaIva decimal(18,4) NULL,
    ImportoTotaleIva decimal(18,4) NULL,
    Sconto1 decimal(18,4) NULL,
    Sconto2 decimal(18,4) NULL,
    Sconto3 decimal(18,4) NULL,
    Sconto4 decimal(18,4) NULL,
    Sconto5 decimal(18,4) NULL,
    QuantitaSconto decimal(18,4) NULL,
    ImportoSconto decimal(18,4) NULL,
    TipoUltimoSconto varchar(50) NULL,
    IDListinoRiga int NULL,
    IDTipoDocumento int NULL,
    TipoDocumento varchar(50) NULL,
    RiferimentoLotto varchar(50) NULL,
    IDLotto int NULL,
    CausaleRiga varchar(50) NULL,
    TipoProvvigione varchar(50) NULL,
    Provvigione decimal(18,4) NULL,
    IDMagazzino int NULL,
    Magazzino varchar(50) NULL,
    Peso decimal(18,4) NULL,
    IDMovimento int NULL,
    Numero int NULL,
    NumeroAlfa varchar(50) NULL,
    PrezzoListino decimal(18,4) NULL,
    QuantitaImpegnoMinimo decimal(18,4) NULL,
    CodiceGruppo varchar(50) NULL,
    IDFornitore varchar(20) NULL,
    PRIMARY KEY (IDOrdineMultiploMovimenti)
)
GO

CREATE TABLE dbo.Gruppo (
    IDGruppo int NOT NULL,
    Gruppo varchar(255) NULL,
    Livello float NULL,
    PRIMARY KEY (IDGruppo)
)
GO

-- IDUtente is given by the user management program (ModSPLock's MAX + 1); no code here inserts
-- users.
-- Utente and Password are encrypted; connessione '*' blocks the login.
CREATE TABLE dbo.Utente (
    IDUtente int NOT NULL,
    IDGruppo int NULL,
    Utente varchar(255) NULL,
    Password varchar(255) NULL,
    Cognome varchar(255) NULL,
    Nome varchar(255) NULL,
    connessione varchar(50) NULL,
    DataUltimoAccesso datetime NULL,
    NumeroAccessi int NULL,
    Livello float NULL,
    Azienda varchar(20) NULL,
    WorkstationUtente varchar(255) NULL,
    PRIMARY KEY (IDUtente)
)
GO

-- Read with SELECT * by position: Fields(10) is programmaesterno (the encrypted command), so keep
-- this column order.
-- IDGruppo and IDUtente are text, as read; the filters compare them with numbers, which SQL Server
-- converts.
CREATE TABLE dbo.Menu (
    IDMenu int NOT NULL,
    IDMenuPadre int NULL,
    Menu varchar(255) NULL,
    Descrizione varchar(255) NULL,
    DescrizioneRidotta varchar(255) NULL,
    Chiave varchar(255) NULL,
    ChiaveIcona varchar(255) NULL,
    Ordine int NULL,
    Acceleratore varchar(50) NULL,
    Finale bit NULL,
    programmaesterno varchar(1000) NULL,
    Modulo varchar(50) NULL,
    IDGruppo varchar(10) NULL,
    IDUtente varchar(10) NULL,
    Controllo varchar(255) NULL,
    livello float NULL,
    PRIMARY KEY (IDMenu)
)
GO

CREATE TABLE dbo.MenuPerGruppo (
    IDGruppo int NULL,
    ChiaveMenu varchar(255) NULL,
    Accesso bit NULL
)
GO

CREATE TABLE dbo.FunzioneVeloce (
    Indice int NOT NULL,
    IDMenu int NULL,
    PRIMARY KEY (Indice)
)
GO

-- CLock.AddLock inserts under On Error Resume Next: the key makes a repeated lock a no-op.
CREATE TABLE dbo.Lock (
    IDMenu int NOT NULL,
    IDUtente int NOT NULL,
    IDRecord int NOT NULL,
    NomeComputer varchar(255) NULL,
    NomeUtente varchar(255) NULL,
    NomeGruppo varchar(255) NULL,
    PRIMARY KEY (IDMenu,IDUtente,IDRecord)
)
GO

CREATE TABLE dbo.Launcher (
    StatoRecord varchar(10) NULL,
    DataModifica datetime NULL,
    WorkstationUtente varchar(255) NULL,
    IDLauncher int IDENTITY(1,1) NOT NULL,
    IDFornitore varchar(20) NULL,
    DescrizioneFunzionalita varchar(255) NULL,
    NomeProgramma varchar(255) NULL,
    ParametriProgramma varchar(255) NULL,
    PathInput varchar(255) NULL,
    FileInput varchar(255) NULL,
    PathOutput varchar(255) NULL,
    FileOutput varchar(255) NULL,
    DataUltimaEsecuzione datetime NULL,
    Tipologia varchar(50) NULL,
    Progressivo varchar(50) NULL,
    TipoDocumento varchar(50) NULL,
    PRIMARY KEY (IDLauncher)
)
GO

CREATE TABLE dbo.EmailExporter (
    IDEmailExporter int IDENTITY(1,1) NOT NULL,
    TipoDocumento varchar(50) NULL,
    IDFornitore varchar(20) NULL,
    Programma varchar(255) NULL,
    PathFile varchar(255) NULL,
    NomeFile varchar(255) NULL,
    CodiceDestinatario varchar(255) NULL,
    TipoEsportazione varchar(50) NULL,
    PRIMARY KEY (IDEmailExporter)
)
GO

CREATE TABLE dbo.LayoutsUtente (
    StatoRecord varchar(10) NULL,
    DataModifica datetime NULL,
    WorkstationUtente varchar(255) NULL,
    IDLayoutsUtente int IDENTITY(1,1) NOT NULL,
    Program varchar(255) NULL,
    Descrizione varchar(255) NULL,
    Value text NULL,
    Predefinito smallint NULL,
    PRIMARY KEY (IDLayoutsUtente)
)
GO
-- ============================================================================================
-- Stored procedures called by SqlServerService (plainest working form: the result shape the
-- callers read, computed from the tables above). Parameters take the types the callers send.
-- ============================================================================================

-- Price of one article for a price list at a date (GetListinoArticolo, first row read):
-- codiceintart, prezzoeuro, sconto1..5, progressivo. A row for the customer wins over a general
-- one, a promotion (dal and al set) over a standing price. @promo: -1 leaves promotions out,
-- 1 takes them in, 0 takes only promotions. An empty @listino means any price list.
CREATE PROCEDURE dbo.Usp_ListinoArticolo
    @codiceInternoArticolo nvarchar(50),
    @listino nvarchar(50),
    @data datetime,
    @codiceCliente nvarchar(50),
    @promo int
AS
BEGIN
    SET NOCOUNT ON;
    SELECT TOP 1 ARTLIST.codiceintart, ARTLIST.prezzoeuro,
           ARTLIST.sconto1, ARTLIST.sconto2, ARTLIST.sconto3, ARTLIST.sconto4, ARTLIST.sconto5,
           ARTLIST.progressivo
    FROM ARTLIST
    WHERE ARTLIST.codiceintart = @codiceInternoArticolo
      AND (@listino = '' OR ARTLIST.codlist = @listino)
      AND (ARTLIST.codicecliente IS NULL OR ARTLIST.codicecliente = '' OR ARTLIST.codicecliente = @codiceCliente)
      AND (ARTLIST.dal IS NULL OR ARTLIST.dal <= @data)
      AND (ARTLIST.al IS NULL OR ARTLIST.al >= @data)
      AND (@promo = 1
           OR (@promo = -1 AND (ARTLIST.dal IS NULL OR ARTLIST.al IS NULL))
           OR (@promo = 0 AND ARTLIST.dal IS NOT NULL AND ARTLIST.al IS NOT NULL))
    ORDER BY CASE WHEN ARTLIST.codicecliente = @codiceCliente THEN 0 ELSE 1 END,
             CASE WHEN ARTLIST.dal IS NOT NULL AND ARTLIST.al IS NOT NULL THEN 0 ELSE 1 END,
             ARTLIST.progressivo DESC
END
GO

-- Every price list row valid for the article and the customer at a date (GetListiniArticolo):
-- price list description, codiceintart, price list code, prezzoeuro, sconto1..5, progressivo.
CREATE PROCEDURE dbo.Usp_ListiniClienteArticolo
    @codiceInternoArticolo nvarchar(50),
    @codiceCliente nvarchar(50),
    @data datetime
AS
BEGIN
    SET NOCOUNT ON;
    SELECT TABLISTINI.descrizione, ARTLIST.codiceintart, ARTLIST.codlist, ARTLIST.prezzoeuro,
           ARTLIST.sconto1, ARTLIST.sconto2, ARTLIST.sconto3, ARTLIST.sconto4, ARTLIST.sconto5,
           ARTLIST.progressivo
    FROM ARTLIST
    LEFT JOIN TABLISTINI ON TABLISTINI.codice = ARTLIST.codlist
    WHERE ARTLIST.codiceintart = @codiceInternoArticolo
      AND (ARTLIST.codicecliente IS NULL OR ARTLIST.codicecliente = '' OR ARTLIST.codicecliente = @codiceCliente)
      AND (ARTLIST.dal IS NULL OR ARTLIST.dal <= @data)
      AND (ARTLIST.al IS NULL OR ARTLIST.al >= @data)
    ORDER BY ARTLIST.codlist, ARTLIST.progressivo
END
GO

-- Cut lines (GetTotaleTagli counts the rows): the lines of the commitment (IMPEMOVIM,
-- codintord = @codiceImpegno) that the note (NOTEMOVIM, codintord = @codiceNota) delivers short
-- or not at all.
CREATE PROCEDURE dbo.Usp_ListaTaglio
    @codiceNota int,
    @codiceImpegno int,
    @codiceAzienda nvarchar(50)
AS
BEGIN
    SET NOCOUNT ON;
    SELECT IMPEMOVIM.id, IMPEMOVIM.codiceintart, IMPEMOVIM.qttotale,
           ISNULL(NOTEMOVIM.qttotale, 0) AS qtnota
    FROM IMPEMOVIM
    LEFT JOIN NOTEMOVIM ON NOTEMOVIM.codintord = @codiceNota
                       AND NOTEMOVIM.codiceintart = IMPEMOVIM.codiceintart
                       AND NOTEMOVIM.codazienda = @codiceAzienda
    WHERE IMPEMOVIM.codintord = @codiceImpegno
      AND IMPEMOVIM.codazienda = @codiceAzienda
      AND ISNULL(NOTEMOVIM.qttotale, 0) < IMPEMOVIM.qttotale
END
GO

-- Note headers of the period for the supplier (GetNoteTestateExporter): row number (the
-- note's codiceordine), order, supplier's delivery note, its date, delivery date, then code,
-- name, town, cap, address, province of the customer and of the destination.
CREATE PROCEDURE dbo.Usp_NoteTestateExporter
    @dataInizio datetime,
    @dataFine datetime,
    @codiceFornitore nvarchar(50),
    @codiceAzienda nvarchar(50)
AS
BEGIN
    SET NOCOUNT ON;
    SELECT NOTETESTATE.codiceordine,
           CAST(NOTETESTATE.numero AS varchar(20)),
           CAST(NOTETESTATE.numbollafor AS varchar(20)),
           NOTETESTATE.databollafor, NOTETESTATE.dtconsegna,
           NOTETESTATE.codclifor, ANACLIFOR.ragsoc, ANACLIFOR.comune, ANACLIFOR.cap, ANACLIFOR.indirizzo, ANACLIFOR.provincia,
           CAST(ANACLIFORDES.progressivo AS varchar(20)), ANACLIFORDES.ragsoc, ANACLIFORDES.comune, ANACLIFORDES.cap,
           ANACLIFORDES.indirizzo, ANACLIFORDES.provincia
    FROM NOTETESTATE
    LEFT JOIN ANACLIFOR ON '1' + ANACLIFOR.codana = NOTETESTATE.codclifor
    LEFT JOIN ANACLIFORDES ON '1' + ANACLIFORDES.codana = NOTETESTATE.codclifor
                          AND ANACLIFORDES.progressivo = NOTETESTATE.coddes
    WHERE NOTETESTATE.data >= @dataInizio AND NOTETESTATE.data <= @dataFine
      AND NOTETESTATE.codazienda = @codiceAzienda
      AND (@codiceFornitore = '' OR NOTETESTATE.Codicefor = @codiceFornitore)
    ORDER BY NOTETESTATE.codiceordine
END
GO

-- Lines of one note (GetNoteMovimentiExporter): row number (line id), supplier's article
-- code, description, total pieces, packages, unit of measure.
CREATE PROCEDURE dbo.Usp_NoteMovimentiExporter
    @codiceOrdine nvarchar(50),
    @codiceAzienda nvarchar(50)
AS
BEGIN
    SET NOCOUNT ON;
    SELECT NOTEMOVIM.id,
           (SELECT TOP 1 artforn.codiceartforn FROM artforn WHERE artforn.codiceintart = NOTEMOVIM.codiceintart),
           ARTANAG.descrizione, NOTEMOVIM.qttotale, NOTEMOVIM.qtcartoni, NOTEMOVIM.unitmisura
    FROM NOTEMOVIM
    LEFT JOIN ARTANAG ON ARTANAG.codiceint = NOTEMOVIM.codiceintart
    WHERE NOTEMOVIM.codintord = CAST(@codiceOrdine AS float)
      AND NOTEMOVIM.codazienda = @codiceAzienda
    ORDER BY NOTEMOVIM.id
END
GO

-- Note lines of the period for the supplier, one row per line with header, customer and
-- destination (GetNoteExporter, 32 columns). @tipoRiga, when not empty, keeps the lines of
-- that line causal (CauRig).
CREATE PROCEDURE dbo.Usp_NoteExporter
    @dataInizio datetime,
    @dataFine datetime,
    @codiceFornitore nvarchar(50),
    @codiceAzienda nvarchar(50),
    @tipoRiga nvarchar(50)
AS
BEGIN
    SET NOCOUNT ON;
    SELECT CAST(NOTEMOVIM.id AS varchar(20)),
           CAST(NOTETESTATE.numero AS varchar(20)),
           CAST(NOTETESTATE.numbollafor AS varchar(20)),
           NOTETESTATE.databollafor, NOTETESTATE.data,
           NOTETESTATE.codclifor, CAST(NOTETESTATE.coddes AS varchar(20)),
           ARTANAG.codice,
           (SELECT TOP 1 tracciabilita.dtscad FROM tracciabilita
             WHERE tracciabilita.codintord = NOTEMOVIM.codintord AND tracciabilita.codiceintart = NOTEMOVIM.codiceintart),
           NOTEMOVIM.unitmisura, NOTEMOVIM.qttotale, NOTEMOVIM.qtcartoni, NOTEMOVIM.CauRig,
           NOTETESTATE.dtconsegna, CAST(NOTETESTATE.numfattfor AS varchar(20)), NOTETESTATE.datafattfor,
           ARTANAG.descrizione, NOTEMOVIM.codiva,
           ANACLIFOR.ragsoc, ANACLIFOR.comune, ANACLIFOR.cap, ANACLIFOR.indirizzo, ANACLIFOR.provincia,
           ANACLIFORDES.ragsoc, ANACLIFORDES.comune, ANACLIFORDES.cap, ANACLIFORDES.indirizzo, ANACLIFORDES.provincia,
           ANACLIFOR.partitaiva, ANACLIFOR.telefono, NOTETESTATE.agente,
           CAST(ISNULL(NOTEMOVIM.qttotale, 0) * ISNULL(NOTEMOVIM.prezzonetto, 0) AS decimal(18,4))
    FROM NOTEMOVIM
    INNER JOIN NOTETESTATE ON NOTETESTATE.codiceordine = NOTEMOVIM.codintord
    LEFT JOIN ARTANAG ON ARTANAG.codiceint = NOTEMOVIM.codiceintart
    LEFT JOIN ANACLIFOR ON '1' + ANACLIFOR.codana = NOTETESTATE.codclifor
    LEFT JOIN ANACLIFORDES ON '1' + ANACLIFORDES.codana = NOTETESTATE.codclifor
                          AND ANACLIFORDES.progressivo = NOTETESTATE.coddes
    WHERE NOTETESTATE.data >= @dataInizio AND NOTETESTATE.data <= @dataFine
      AND NOTETESTATE.codazienda = @codiceAzienda
      AND (@codiceFornitore = '' OR NOTETESTATE.Codicefor = @codiceFornitore)
      AND (@tipoRiga = '' OR NOTEMOVIM.CauRig = @tipoRiga)
    ORDER BY NOTEMOVIM.id
END
GO

-- Customers of the company (CLIENTI), of the supplier when one is given (fordes), with their
-- agent (GetAnagraficaClientiExporter, 10 text columns).
CREATE PROCEDURE dbo.Usp_AnagraficaClientiExporter
    @codiceFornitore nvarchar(50),
    @codiceAzienda nvarchar(50)
AS
BEGIN
    SET NOCOUNT ON;
    SELECT CLIENTI.codice, ANACLIFOR.codana, ANACLIFOR.ragsoc, ANACLIFOR.comune, ANACLIFOR.cap,
           ANACLIFOR.indirizzo, ANACLIFOR.provincia, ANACLIFOR.partitaiva, ANACLIFOR.telefono,
           (SELECT TOP 1 ANACLIFORDES.IDAgente FROM ANACLIFORDES WHERE ANACLIFORDES.codana = ANACLIFOR.codana)
    FROM CLIENTI
    INNER JOIN ANACLIFOR ON '1' + ANACLIFOR.codana = CLIENTI.codice
    WHERE CLIENTI.codazienda = @codiceAzienda
      AND (@codiceFornitore = '' OR ANACLIFOR.codana IN (SELECT fordes.idcliente FROM fordes WHERE fordes.idfornitore = @codiceFornitore))
    ORDER BY ANACLIFOR.ragsoc
END
GO

-- Sales statistics over the warehouse movements (MOVMAG) of the company in the period
-- (GetStatisticaVendita). @inizio/@fine come as 'yyyyMMdd', both days included. @magazzini
-- is '***' (every warehouse) or the warehouse names joined by '#'. @codiceFornitore, when not
-- empty, keeps the articles the supplier delivers (artforn). Prezzo is the sold value
-- (qttotale * prezzonetto), Costo the quantity at the purchase price of the article's supplier
-- row updated last (artforn), Utile their difference and UtilePercentuale its share of Prezzo;
-- a movement is in a promotion when its date lies in an ARTLIST row with dal and al. One SELECT
-- per @groupCase, in the column order its reader takes; @tipologiaStatistica is taken and not
-- used by this plain form.
CREATE PROCEDURE dbo.Usp_StatisticheVendita
    @inizio nvarchar(8),
    @fine nvarchar(8),
    @codiceAzienda nvarchar(50),
    @magazzini nvarchar(4000),
    @codiceFornitore nvarchar(50),
    @groupCase nvarchar(50),
    @tipologiaStatistica nvarchar(50),
    @visualizzaPromozioni int
AS
BEGIN
    SET NOCOUNT ON;
    IF @groupCase = 'Articoli'
    BEGIN
        SELECT ARTANAG.codice, ARTANAG.descrizione, CAST(ARTANAG.codreparto AS varchar(10)), ARTANAG.famiglia,
               CAST(SUM(MOVMAG.qttotale * MOVMAG.prezzonetto) AS float),
               CAST(SUM(MOVMAG.qttotale) AS float),
               CAST(SUM(MOVMAG.qttotale * ISNULL(COSTO.prezzoeuro, 0)) AS float),
               CAST(SUM(MOVMAG.qttotale * MOVMAG.prezzonetto) - SUM(MOVMAG.qttotale * ISNULL(COSTO.prezzoeuro, 0)) AS float),
               CAST(CASE WHEN SUM(MOVMAG.qttotale * MOVMAG.prezzonetto) = 0 THEN 0
                    ELSE (SUM(MOVMAG.qttotale * MOVMAG.prezzonetto) - SUM(MOVMAG.qttotale * ISNULL(COSTO.prezzoeuro, 0))) * 100 / SUM(MOVMAG.qttotale * MOVMAG.prezzonetto) END AS float),
               CAST(SUM(CASE WHEN PROMO.progressivo IS NULL THEN 0 ELSE MOVMAG.qttotale END) AS float),
               CAST(SUM(CASE WHEN PROMO.progressivo IS NULL THEN 0 ELSE MOVMAG.qttotale * MOVMAG.prezzonetto END) AS float),
               CAST(CASE WHEN SUM(MOVMAG.qttotale * MOVMAG.prezzonetto) = 0 THEN 0
                    ELSE SUM(CASE WHEN PROMO.progressivo IS NULL THEN 0 ELSE MOVMAG.qttotale * MOVMAG.prezzonetto END) * 100 / SUM(MOVMAG.qttotale * MOVMAG.prezzonetto) END AS float)
        FROM MOVMAG
        INNER JOIN ARTANAG ON ARTANAG.codiceint = MOVMAG.codiceintart
        LEFT JOIN artforn COSTO ON COSTO.codiceintart = MOVMAG.codiceintart
               AND COSTO.codiceforn = (SELECT TOP 1 artforn.codiceforn FROM artforn WHERE artforn.codiceintart = MOVMAG.codiceintart ORDER BY artforn.dtultagg DESC)
        LEFT JOIN ARTLIST PROMO ON PROMO.codiceintart = MOVMAG.codiceintart AND PROMO.dal <= MOVMAG.data AND PROMO.al >= MOVMAG.data
        WHERE CONVERT(varchar(10), MOVMAG.data, 112) BETWEEN @inizio AND @fine AND MOVMAG.codazienda = @codiceAzienda
          AND (@magazzini = '***' OR '#' + @magazzini + '#' LIKE '%#' + MOVMAG.magazzino + '#%')
          AND (@codiceFornitore = '' OR MOVMAG.codiceintart IN (SELECT artforn.codiceintart FROM artforn WHERE artforn.codiceforn = @codiceFornitore))
        GROUP BY ARTANAG.codice, ARTANAG.descrizione, ARTANAG.codreparto, ARTANAG.famiglia
        ORDER BY ARTANAG.codice
        RETURN 0
    END
    IF @groupCase = 'Famiglia' OR @groupCase = 'Reparto'
    BEGIN
        SELECT CASE WHEN @groupCase = 'Famiglia' THEN ARTANAG.famiglia ELSE CAST(ARTANAG.codreparto AS varchar(10)) END,
               CAST(SUM(MOVMAG.qttotale * MOVMAG.prezzonetto) AS float),
               CAST(SUM(MOVMAG.qttotale) AS float),
               CAST(SUM(MOVMAG.qttotale * ISNULL(COSTO.prezzoeuro, 0)) AS float),
               CAST(SUM(MOVMAG.qttotale * MOVMAG.prezzonetto) - SUM(MOVMAG.qttotale * ISNULL(COSTO.prezzoeuro, 0)) AS float),
               CAST(CASE WHEN SUM(MOVMAG.qttotale * MOVMAG.prezzonetto) = 0 THEN 0
                    ELSE (SUM(MOVMAG.qttotale * MOVMAG.prezzonetto) - SUM(MOVMAG.qttotale * ISNULL(COSTO.prezzoeuro, 0))) * 100 / SUM(MOVMAG.qttotale * MOVMAG.prezzonetto) END AS float),
               CAST(SUM(CASE WHEN PROMO.progressivo IS NULL THEN 0 ELSE MOVMAG.qttotale END) AS float),
               CAST(SUM(CASE WHEN PROMO.progressivo IS NULL THEN 0 ELSE MOVMAG.qttotale * MOVMAG.prezzonetto END) AS float),
               CAST(CASE WHEN SUM(MOVMAG.qttotale * MOVMAG.prezzonetto) = 0 THEN 0
                    ELSE SUM(CASE WHEN PROMO.progressivo IS NULL THEN 0 ELSE MOVMAG.qttotale * MOVMAG.prezzonetto END) * 100 / SUM(MOVMAG.qttotale * MOVMAG.prezzonetto) END AS float)
        FROM MOVMAG
        INNER JOIN ARTANAG ON ARTANAG.codiceint = MOVMAG.codiceintart
        LEFT JOIN artforn COSTO ON COSTO.codiceintart = MOVMAG.codiceintart
               AND COSTO.codiceforn = (SELECT TOP 1 artforn.codiceforn FROM artforn WHERE artforn.codiceintart = MOVMAG.codiceintart ORDER BY artforn.dtultagg DESC)
        LEFT JOIN ARTLIST PROMO ON PROMO.codiceintart = MOVMAG.codiceintart AND PROMO.dal <= MOVMAG.data AND PROMO.al >= MOVMAG.data
        WHERE CONVERT(varchar(10), MOVMAG.data, 112) BETWEEN @inizio AND @fine AND MOVMAG.codazienda = @codiceAzienda
          AND (@magazzini = '***' OR '#' + @magazzini + '#' LIKE '%#' + MOVMAG.magazzino + '#%')
          AND (@codiceFornitore = '' OR MOVMAG.codiceintart IN (SELECT artforn.codiceintart FROM artforn WHERE artforn.codiceforn = @codiceFornitore))
        GROUP BY CASE WHEN @groupCase = 'Famiglia' THEN ARTANAG.famiglia ELSE CAST(ARTANAG.codreparto AS varchar(10)) END
        ORDER BY 1
        RETURN 0
    END
    IF @groupCase = 'ArticoloCliente' OR @groupCase = 'ClienteDestinazioni'
    BEGIN
        -- The destination (column 10, ClienteDestinazioni) is the coddes of the note the movement
        -- belongs to (MOVMAG.codintord = NOTETESTATE.codiceordine).
        SELECT ARTANAG.codice, ARTANAG.descrizione, ARTANAG.famiglia, CAST(ARTANAG.codreparto AS varchar(10)),
               MOVMAG.codclifor,
               CAST(SUM(MOVMAG.qttotale * MOVMAG.prezzonetto) AS float),
               CAST(SUM(MOVMAG.qttotale) AS float),
               CAST(SUM(MOVMAG.qttotale * ISNULL(COSTO.prezzoeuro, 0)) AS float),
               CAST(SUM(MOVMAG.qttotale * MOVMAG.prezzonetto) - SUM(MOVMAG.qttotale * ISNULL(COSTO.prezzoeuro, 0)) AS float),
               CAST(CASE WHEN SUM(MOVMAG.qttotale * MOVMAG.prezzonetto) = 0 THEN 0
                    ELSE (SUM(MOVMAG.qttotale * MOVMAG.prezzonetto) - SUM(MOVMAG.qttotale * ISNULL(COSTO.prezzoeuro, 0))) * 100 / SUM(MOVMAG.qttotale * MOVMAG.prezzonetto) END AS float),
               CASE WHEN @groupCase = 'ClienteDestinazioni' THEN CAST(NOTETESTATE.coddes AS varchar(10)) ELSE NULL END,
               CAST(SUM(CASE WHEN PROMO.progressivo IS NULL THEN 0 ELSE MOVMAG.qttotale END) AS float),
               CAST(SUM(CASE WHEN PROMO.progressivo IS NULL THEN 0 ELSE MOVMAG.qttotale * MOVMAG.prezzonetto END) AS float),
               CAST(CASE WHEN SUM(MOVMAG.qttotale * MOVMAG.prezzonetto) = 0 THEN 0
                    ELSE SUM(CASE WHEN PROMO.progressivo IS NULL THEN 0 ELSE MOVMAG.qttotale * MOVMAG.prezzonetto END) * 100 / SUM(MOVMAG.qttotale * MOVMAG.prezzonetto) END AS float)
        FROM MOVMAG
        INNER JOIN ARTANAG ON ARTANAG.codiceint = MOVMAG.codiceintart
        LEFT JOIN NOTETESTATE ON NOTETESTATE.codiceordine = MOVMAG.codintord
        LEFT JOIN artforn COSTO ON COSTO.codiceintart = MOVMAG.codiceintart
               AND COSTO.codiceforn = (SELECT TOP 1 artforn.codiceforn FROM artforn WHERE artforn.codiceintart = MOVMAG.codiceintart ORDER BY artforn.dtultagg DESC)
        LEFT JOIN ARTLIST PROMO ON PROMO.codiceintart = MOVMAG.codiceintart AND PROMO.dal <= MOVMAG.data AND PROMO.al >= MOVMAG.data
        WHERE CONVERT(varchar(10), MOVMAG.data, 112) BETWEEN @inizio AND @fine AND MOVMAG.codazienda = @codiceAzienda
          AND (@magazzini = '***' OR '#' + @magazzini + '#' LIKE '%#' + MOVMAG.magazzino + '#%')
          AND (@codiceFornitore = '' OR MOVMAG.codiceintart IN (SELECT artforn.codiceintart FROM artforn WHERE artforn.codiceforn = @codiceFornitore))
        GROUP BY ARTANAG.codice, ARTANAG.descrizione, ARTANAG.famiglia, ARTANAG.codreparto, MOVMAG.codclifor,
                 CASE WHEN @groupCase = 'ClienteDestinazioni' THEN CAST(NOTETESTATE.coddes AS varchar(10)) ELSE NULL END
        ORDER BY ARTANAG.codice, MOVMAG.codclifor
        RETURN 0
    END
    IF @groupCase = 'ArticoloFornitore'
    BEGIN
        SELECT ARTANAG.codice, ARTANAG.descrizione, ARTANAG.famiglia, CAST(ARTANAG.codreparto AS varchar(10)),
               artforn.codiceartforn, artforn.codiceforn,
               CAST(SUM(MOVMAG.qttotale * MOVMAG.prezzonetto) AS float),
               CAST(SUM(MOVMAG.qttotale) AS float),
               CAST(SUM(MOVMAG.qttotale * ISNULL(artforn.prezzoeuro, 0)) AS float),
               CAST(SUM(MOVMAG.qttotale * MOVMAG.prezzonetto) - SUM(MOVMAG.qttotale * ISNULL(artforn.prezzoeuro, 0)) AS float),
               CAST(CASE WHEN SUM(MOVMAG.qttotale * MOVMAG.prezzonetto) = 0 THEN 0
                    ELSE (SUM(MOVMAG.qttotale * MOVMAG.prezzonetto) - SUM(MOVMAG.qttotale * ISNULL(artforn.prezzoeuro, 0))) * 100 / SUM(MOVMAG.qttotale * MOVMAG.prezzonetto) END AS float),
               CAST(SUM(CASE WHEN PROMO.progressivo IS NULL THEN 0 ELSE MOVMAG.qttotale END) AS float),
               CAST(SUM(CASE WHEN PROMO.progressivo IS NULL THEN 0 ELSE MOVMAG.qttotale * MOVMAG.prezzonetto END) AS float),
               CAST(CASE WHEN SUM(MOVMAG.qttotale * MOVMAG.prezzonetto) = 0 THEN 0
                    ELSE SUM(CASE WHEN PROMO.progressivo IS NULL THEN 0 ELSE MOVMAG.qttotale * MOVMAG.prezzonetto END) * 100 / SUM(MOVMAG.qttotale * MOVMAG.prezzonetto) END AS float)
        FROM MOVMAG
        INNER JOIN ARTANAG ON ARTANAG.codiceint = MOVMAG.codiceintart
        INNER JOIN artforn ON artforn.codiceintart = MOVMAG.codiceintart
        LEFT JOIN ARTLIST PROMO ON PROMO.codiceintart = MOVMAG.codiceintart AND PROMO.dal <= MOVMAG.data AND PROMO.al >= MOVMAG.data
        WHERE CONVERT(varchar(10), MOVMAG.data, 112) BETWEEN @inizio AND @fine AND MOVMAG.codazienda = @codiceAzienda
          AND (@magazzini = '***' OR '#' + @magazzini + '#' LIKE '%#' + MOVMAG.magazzino + '#%')
          AND (@codiceFornitore = '' OR artforn.codiceforn = @codiceFornitore)
        GROUP BY ARTANAG.codice, ARTANAG.descrizione, ARTANAG.famiglia, ARTANAG.codreparto, artforn.codiceartforn, artforn.codiceforn
        ORDER BY ARTANAG.codice, artforn.codiceforn
        RETURN 0
    END
    IF @groupCase = 'NoGroup' OR @groupCase = 'Comparata'
    BEGIN
        -- One row per movement; the department stands at both 9 and 10 (NoGroup reads 9,
        -- Comparata 10).
        SELECT ARTANAG.codice, MOVMAG.data, ARTANAG.descrizione,
               MOVMAG.qttotale, CAST(MOVMAG.qttotale * MOVMAG.prezzonetto AS float),
               ARTANAG.famiglia, MOVMAG.codclifor, MOVMAG.magazzino, MOVMAG.codiceintart,
               CAST(ARTANAG.codreparto AS varchar(10)), CAST(ARTANAG.codreparto AS varchar(10)),
               CAST(MOVMAG.qttotale * ISNULL(COSTO.prezzoeuro, 0) AS float),
               CAST(MOVMAG.qttotale * MOVMAG.prezzonetto - MOVMAG.qttotale * ISNULL(COSTO.prezzoeuro, 0) AS float),
               CAST(CASE WHEN MOVMAG.qttotale * MOVMAG.prezzonetto = 0 THEN 0
                    ELSE (MOVMAG.qttotale * MOVMAG.prezzonetto - MOVMAG.qttotale * ISNULL(COSTO.prezzoeuro, 0)) * 100 / (MOVMAG.qttotale * MOVMAG.prezzonetto) END AS float),
               CAST(CASE WHEN PROMO.progressivo IS NULL THEN 0 ELSE MOVMAG.qttotale END AS float),
               CAST(CASE WHEN PROMO.progressivo IS NULL THEN 0 ELSE MOVMAG.qttotale * MOVMAG.prezzonetto END AS float),
               CAST(CASE WHEN PROMO.progressivo IS NULL THEN 0 ELSE 100 END AS float)
        FROM MOVMAG
        INNER JOIN ARTANAG ON ARTANAG.codiceint = MOVMAG.codiceintart
        LEFT JOIN artforn COSTO ON COSTO.codiceintart = MOVMAG.codiceintart
               AND COSTO.codiceforn = (SELECT TOP 1 artforn.codiceforn FROM artforn WHERE artforn.codiceintart = MOVMAG.codiceintart ORDER BY artforn.dtultagg DESC)
        LEFT JOIN ARTLIST PROMO ON PROMO.codiceintart = MOVMAG.codiceintart AND PROMO.dal <= MOVMAG.data AND PROMO.al >= MOVMAG.data
        WHERE CONVERT(varchar(10), MOVMAG.data, 112) BETWEEN @inizio AND @fine AND MOVMAG.codazienda = @codiceAzienda
          AND (@magazzini = '***' OR '#' + @magazzini + '#' LIKE '%#' + MOVMAG.magazzino + '#%')
          AND (@codiceFornitore = '' OR MOVMAG.codiceintart IN (SELECT artforn.codiceintart FROM artforn WHERE artforn.codiceforn = @codiceFornitore))
        ORDER BY MOVMAG.data, MOVMAG.id
        RETURN 0
    END
    RETURN 0
END
GO

-- Notes per customer: this period against the previous one (GetStatisticheNoteCliente).
-- Totale is the sum of the notes' TotFat at or above zero, Reso the sum of those below zero
-- (returns), both as decimal; percentages of returns on sales and the increase on the previous
-- period. With @filialeVisible = 1 the rows are per destination as well: coddes at 1 and its
-- name (the branch) at 10. @codiceAgente, when not empty, keeps that agent's notes.
CREATE PROCEDURE dbo.Usp_StatisticheNoteCliente
    @inizio nvarchar(8),
    @fine nvarchar(8),
    @inizioPrecedente nvarchar(8),
    @finePrecedente nvarchar(8),
    @filialeVisible int,
    @codiceAgente nvarchar(50)
AS
BEGIN
    SET NOCOUNT ON;
    IF @filialeVisible = 1
    BEGIN
        SELECT NOTETESTATE.codclifor, NOTETESTATE.coddes,
               CAST(SUM(CASE WHEN CONVERT(varchar(10), NOTETESTATE.data, 112) BETWEEN @inizio AND @fine AND NOTETESTATE.TotFat >= 0 THEN NOTETESTATE.TotFat ELSE 0 END) AS decimal(18,2)),
               CAST(SUM(CASE WHEN CONVERT(varchar(10), NOTETESTATE.data, 112) BETWEEN @inizioPrecedente AND @finePrecedente AND NOTETESTATE.TotFat >= 0 THEN NOTETESTATE.TotFat ELSE 0 END) AS decimal(18,2)),
               CAST(SUM(CASE WHEN CONVERT(varchar(10), NOTETESTATE.data, 112) BETWEEN @inizio AND @fine AND NOTETESTATE.TotFat < 0 THEN -NOTETESTATE.TotFat ELSE 0 END) AS decimal(18,2)),
               CAST(SUM(CASE WHEN CONVERT(varchar(10), NOTETESTATE.data, 112) BETWEEN @inizioPrecedente AND @finePrecedente AND NOTETESTATE.TotFat < 0 THEN -NOTETESTATE.TotFat ELSE 0 END) AS decimal(18,2)),
               CAST(CASE WHEN SUM(CASE WHEN CONVERT(varchar(10), NOTETESTATE.data, 112) BETWEEN @inizio AND @fine AND NOTETESTATE.TotFat >= 0 THEN NOTETESTATE.TotFat ELSE 0 END) = 0 THEN 0
                    ELSE SUM(CASE WHEN CONVERT(varchar(10), NOTETESTATE.data, 112) BETWEEN @inizio AND @fine AND NOTETESTATE.TotFat < 0 THEN -NOTETESTATE.TotFat ELSE 0 END) * 100 / SUM(CASE WHEN CONVERT(varchar(10), NOTETESTATE.data, 112) BETWEEN @inizio AND @fine AND NOTETESTATE.TotFat >= 0 THEN NOTETESTATE.TotFat ELSE 0 END) END AS decimal(18,2)),
               CAST(CASE WHEN SUM(CASE WHEN CONVERT(varchar(10), NOTETESTATE.data, 112) BETWEEN @inizioPrecedente AND @finePrecedente AND NOTETESTATE.TotFat >= 0 THEN NOTETESTATE.TotFat ELSE 0 END) = 0 THEN 0
                    ELSE SUM(CASE WHEN CONVERT(varchar(10), NOTETESTATE.data, 112) BETWEEN @inizioPrecedente AND @finePrecedente AND NOTETESTATE.TotFat < 0 THEN -NOTETESTATE.TotFat ELSE 0 END) * 100 / SUM(CASE WHEN CONVERT(varchar(10), NOTETESTATE.data, 112) BETWEEN @inizioPrecedente AND @finePrecedente AND NOTETESTATE.TotFat >= 0 THEN NOTETESTATE.TotFat ELSE 0 END) END AS decimal(18,2)),
               NOTETESTATE.agente, ANACLIFOR.ragsoc, ANACLIFORDES.ragsoc,
               CAST(CASE WHEN SUM(CASE WHEN CONVERT(varchar(10), NOTETESTATE.data, 112) BETWEEN @inizioPrecedente AND @finePrecedente AND NOTETESTATE.TotFat >= 0 THEN NOTETESTATE.TotFat ELSE 0 END) = 0 THEN 0
                    ELSE (SUM(CASE WHEN CONVERT(varchar(10), NOTETESTATE.data, 112) BETWEEN @inizio AND @fine AND NOTETESTATE.TotFat >= 0 THEN NOTETESTATE.TotFat ELSE 0 END) - SUM(CASE WHEN CONVERT(varchar(10), NOTETESTATE.data, 112) BETWEEN @inizioPrecedente AND @finePrecedente AND NOTETESTATE.TotFat >= 0 THEN NOTETESTATE.TotFat ELSE 0 END)) * 100 / SUM(CASE WHEN CONVERT(varchar(10), NOTETESTATE.data, 112) BETWEEN @inizioPrecedente AND @finePrecedente AND NOTETESTATE.TotFat >= 0 THEN NOTETESTATE.TotFat ELSE 0 END) END AS decimal(18,2))
        FROM NOTETESTATE
        LEFT JOIN ANACLIFOR ON '1' + ANACLIFOR.codana = NOTETESTATE.codclifor
        LEFT JOIN ANACLIFORDES ON '1' + ANACLIFORDES.codana = NOTETESTATE.codclifor AND ANACLIFORDES.progressivo = NOTETESTATE.coddes
        WHERE (CONVERT(varchar(10), NOTETESTATE.data, 112) BETWEEN @inizio AND @fine
               OR CONVERT(varchar(10), NOTETESTATE.data, 112) BETWEEN @inizioPrecedente AND @finePrecedente)
          AND (@codiceAgente = '' OR NOTETESTATE.agente = @codiceAgente)
        GROUP BY NOTETESTATE.codclifor, NOTETESTATE.coddes, NOTETESTATE.agente, ANACLIFOR.ragsoc, ANACLIFORDES.ragsoc
        ORDER BY NOTETESTATE.codclifor, NOTETESTATE.coddes
        RETURN 0
    END
    SELECT NOTETESTATE.codclifor,
           CAST(SUM(CASE WHEN CONVERT(varchar(10), NOTETESTATE.data, 112) BETWEEN @inizio AND @fine AND NOTETESTATE.TotFat >= 0 THEN NOTETESTATE.TotFat ELSE 0 END) AS decimal(18,2)),
           CAST(SUM(CASE WHEN CONVERT(varchar(10), NOTETESTATE.data, 112) BETWEEN @inizioPrecedente AND @finePrecedente AND NOTETESTATE.TotFat >= 0 THEN NOTETESTATE.TotFat ELSE 0 END) AS decimal(18,2)),
           CAST(SUM(CASE WHEN CONVERT(varchar(10), NOTETESTATE.data, 112) BETWEEN @inizio AND @fine AND NOTETESTATE.TotFat < 0 THEN -NOTETESTATE.TotFat ELSE 0 END) AS decimal(18,2)),
           CAST(SUM(CASE WHEN CONVERT(varchar(10), NOTETESTATE.data, 112) BETWEEN @inizioPrecedente AND @finePrecedente AND NOTETESTATE.TotFat < 0 THEN -NOTETESTATE.TotFat ELSE 0 END) AS decimal(18,2)),
           CAST(CASE WHEN SUM(CASE WHEN CONVERT(varchar(10), NOTETESTATE.data, 112) BETWEEN @inizio AND @fine AND NOTETESTATE.TotFat >= 0 THEN NOTETESTATE.TotFat ELSE 0 END) = 0 THEN 0
                ELSE SUM(CASE WHEN CONVERT(varchar(10), NOTETESTATE.data, 112) BETWEEN @inizio AND @fine AND NOTETESTATE.TotFat < 0 THEN -NOTETESTATE.TotFat ELSE 0 END) * 100 / SUM(CASE WHEN CONVERT(varchar(10), NOTETESTATE.data, 112) BETWEEN @inizio AND @fine AND NOTETESTATE.TotFat >= 0 THEN NOTETESTATE.TotFat ELSE 0 END) END AS decimal(18,2)),
           CAST(CASE WHEN SUM(CASE WHEN CONVERT(varchar(10), NOTETESTATE.data, 112) BETWEEN @inizioPrecedente AND @finePrecedente AND NOTETESTATE.TotFat >= 0 THEN NOTETESTATE.TotFat ELSE 0 END) = 0 THEN 0
                ELSE SUM(CASE WHEN CONVERT(varchar(10), NOTETESTATE.data, 112) BETWEEN @inizioPrecedente AND @finePrecedente AND NOTETESTATE.TotFat < 0 THEN -NOTETESTATE.TotFat ELSE 0 END) * 100 / SUM(CASE WHEN CONVERT(varchar(10), NOTETESTATE.data, 112) BETWEEN @inizioPrecedente AND @finePrecedente AND NOTETESTATE.TotFat >= 0 THEN NOTETESTATE.TotFat ELSE 0 END) END AS decimal(18,2)),
           NOTETESTATE.agente, ANACLIFOR.ragsoc,
           CAST(CASE WHEN SUM(CASE WHEN CONVERT(varchar(10), NOTETESTATE.data, 112) BETWEEN @inizioPrecedente AND @finePrecedente AND NOTETESTATE.TotFat >= 0 THEN NOTETESTATE.TotFat ELSE 0 END) = 0 THEN 0
                ELSE (SUM(CASE WHEN CONVERT(varchar(10), NOTETESTATE.data, 112) BETWEEN @inizio AND @fine AND NOTETESTATE.TotFat >= 0 THEN NOTETESTATE.TotFat ELSE 0 END) - SUM(CASE WHEN CONVERT(varchar(10), NOTETESTATE.data, 112) BETWEEN @inizioPrecedente AND @finePrecedente AND NOTETESTATE.TotFat >= 0 THEN NOTETESTATE.TotFat ELSE 0 END)) * 100 / SUM(CASE WHEN CONVERT(varchar(10), NOTETESTATE.data, 112) BETWEEN @inizioPrecedente AND @finePrecedente AND NOTETESTATE.TotFat >= 0 THEN NOTETESTATE.TotFat ELSE 0 END) END AS decimal(18,2))
    FROM NOTETESTATE
    LEFT JOIN ANACLIFOR ON '1' + ANACLIFOR.codana = NOTETESTATE.codclifor
    WHERE (CONVERT(varchar(10), NOTETESTATE.data, 112) BETWEEN @inizio AND @fine
           OR CONVERT(varchar(10), NOTETESTATE.data, 112) BETWEEN @inizioPrecedente AND @finePrecedente)
      AND (@codiceAgente = '' OR NOTETESTATE.agente = @codiceAgente)
    GROUP BY NOTETESTATE.codclifor, NOTETESTATE.agente, ANACLIFOR.ragsoc
    ORDER BY NOTETESTATE.codclifor
    RETURN 0
END
GO

-- Sales per hour of day over the movements of the period (GetStatisticaOraria): hour band,
-- sold value, cost, quantity, customers (int), revenue, margin % on the sold value, mark-up %
-- on the cost, first movement of the band. One row per day and hour.
CREATE PROCEDURE dbo.Usp_StatisticaOraria
    @dataInizio nvarchar(8),
    @dataFine nvarchar(8)
AS
BEGIN
    SET NOCOUNT ON;
    SELECT CAST(DATEPART(hour, MOVMAG.data) AS varchar(2)),
           CAST(SUM(MOVMAG.qttotale * MOVMAG.prezzonetto) AS float),
           CAST(SUM(MOVMAG.qttotale * ISNULL(COSTO.prezzoeuro, 0)) AS float),
           CAST(SUM(MOVMAG.qttotale) AS float),
           COUNT(DISTINCT MOVMAG.codclifor),
           CAST(SUM(MOVMAG.qttotale * MOVMAG.prezzonetto) - SUM(MOVMAG.qttotale * ISNULL(COSTO.prezzoeuro, 0)) AS float),
           CAST(CASE WHEN SUM(MOVMAG.qttotale * MOVMAG.prezzonetto) = 0 THEN 0
                ELSE (SUM(MOVMAG.qttotale * MOVMAG.prezzonetto) - SUM(MOVMAG.qttotale * ISNULL(COSTO.prezzoeuro, 0))) * 100 / SUM(MOVMAG.qttotale * MOVMAG.prezzonetto) END AS float),
           CAST(CASE WHEN SUM(MOVMAG.qttotale * ISNULL(COSTO.prezzoeuro, 0)) = 0 THEN 0
                ELSE (SUM(MOVMAG.qttotale * MOVMAG.prezzonetto) - SUM(MOVMAG.qttotale * ISNULL(COSTO.prezzoeuro, 0))) * 100 / SUM(MOVMAG.qttotale * ISNULL(COSTO.prezzoeuro, 0)) END AS float),
           CAST(MIN(MOVMAG.data) AS datetime)
    FROM MOVMAG
    LEFT JOIN artforn COSTO ON COSTO.codiceintart = MOVMAG.codiceintart
           AND COSTO.codiceforn = (SELECT TOP 1 artforn.codiceforn FROM artforn WHERE artforn.codiceintart = MOVMAG.codiceintart ORDER BY artforn.dtultagg DESC)
    WHERE CONVERT(varchar(10), MOVMAG.data, 112) BETWEEN @dataInizio AND @dataFine
    GROUP BY CONVERT(varchar(10), MOVMAG.data, 112), DATEPART(hour, MOVMAG.data)
    ORDER BY MIN(MOVMAG.data)
END
GO
