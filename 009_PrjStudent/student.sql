-- Schema of the student database (SeitoDaicyo and the tables beside it) that 009_PrjStudent
-- reads and writes and 013's converters fill. Columns are text unless the code reads them as numbers.
CREATE TABLE IF NOT EXISTS SeitoDaicyo (
    SeitoCode TEXT PRIMARY KEY, GakusekiNo TEXT, Gakka TEXT, Gakunen TEXT, Class TEXT, SakuinNo TEXT,
    SyssekiNo INTEGER, Name TEXT, NameKana TEXT, Sex TEXT, GengoBirthday TEXT, BirthDay TEXT, Nenrei TEXT,
    ZaigakuCD TEXT, NyugakuNenGengo TEXT, NyugakuNen TEXT, SotugyoGengo TEXT, SotugyoNen TEXT, Syussinkou TEXT,
    BrotherCD TEXT, TugakuType TEXT, BycicleNo TEXT, ParentName TEXT, ParentNamekana TEXT, PostNo TEXT,
    ParentAddress TEXT, Tel TEXT, Place TEXT, GesyukuPostNo TEXT, GesyukuAddress TEXT, GesyukuTel TEXT,
    Tekiyo TEXT, TentaiWareki TEXT, TentaiYMD TEXT, TentaiNendoWareki TEXT, TentaiNendo TEXT,
    SyusyokuSingakuSaki TEXT, SyosyoNo INTEGER, NewClass TEXT, Tannin TEXT, MeihyoHead TEXT, NenKumi TEXT,
    KumiNo TEXT, No TEXT, Flag TEXT, Dot TEXT, Gengo2 TEXT, GakkaCD TEXT, ClassCD TEXT, SexCD TEXT, SogyoKo TEXT,
    SeirekiBirthDay TEXT, SeirekiSotugyoYear TEXT, SeirekiNyugakuNen TEXT, TentaiYMDSeireki TEXT,
    TentaiNendoSeireki TEXT, SotugyouKubunCD TEXT, SotugyouKubun TEXT, OldName TEXT
);
CREATE TABLE IF NOT EXISTS Sotugyo (
    SeitoCode TEXT, GakusekiNo TEXT, SotugyoWareki TEXT, SotugyoYMD TEXT, SotugyoNendoWa TEXT, SotugyoNendo TEXT,
    SyosyoNo INTEGER, Gakka TEXT, Gakunen TEXT, Class TEXT, SyussekiNo INTEGER, Name TEXT, Namekana TEXT, Sex TEXT,
    BirthdayWareki TEXT, Birthday TEXT, PostNo TEXT, RenrakuSaki TEXT, Tel TEXT, SyusyokuSingakuSaki TEXT,
    OldName TEXT, Flag TEXT, Sotugyoko TEXT, Seq INTEGER PRIMARY KEY, SotugyoYMDSeireki TEXT, BirthdaySeireki TEXT,
    SotugyoNendoSeireki TEXT, Katei TEXT, e_Gakka TEXT
);
CREATE TABLE IF NOT EXISTS TaigakuKyugaku (
    NendoKubun INTEGER, SeiriNo INTEGER, Kubun TEXT, UketukeWareki TEXT, UketukeYMD TEXT, SeitoCode TEXT,
    GakusekiNO TEXT, Name TEXT, Katei TEXT, Gakka TEXT, Gakunen TEXT, Class TEXT, Riyu TEXT, Kahi TEXT,
    KyugakuStWareki TEXT, KyugakuStYMD TEXT, KyugakuEdWareki TEXT, KyugakuEdYMD TEXT, KyokaWareki TEXT,
    KyokaYMD TEXT, IdoWareki TEXT, IdoYMD TEXT, Bikou TEXT, UketukeSeireki TEXT, KyugakuStSeireki TEXT,
    KyugakuEdSeireki TEXT, KyokaSeireki TEXT, IdoSeireki TEXT, NendoWareki TEXT, NendoSeireki TEXT,
    PRIMARY KEY (NendoWareki, NendoKubun, SeiriNo, SeitoCode)
);
CREATE TABLE IF NOT EXISTS TennyuTensyutu (
    NendoKubun INTEGER, SeiriNo INTEGER, Kubun TEXT, UketukeWareki TEXT, UketukeYMD TEXT, SeitoCode TEXT,
    GakusekiNO TEXT, Name TEXT, Katei TEXT, Gakka TEXT, Gakunen TEXT, Class TEXT, TengakuSyokaiko TEXT,
    SyokaiNo TEXT, Kahi TEXT, KyokaWareki TEXT, KyokaYMD TEXT, IdoWareki TEXT, IdoYMD TEXT,
    TengakuSyokaikoKatei TEXT, TengakuSyokaikoGakka TEXT, TengakuSyokaikoGakunen TEXT, SeirekiUketuke TEXT,
    SeirekiKyoka TEXT, SeirekiIdo TEXT, NendoWareki TEXT, NendoSeireki TEXT,
    PRIMARY KEY (NendoWareki, NendoKubun, SeiriNo, SeitoCode)
);
CREATE TABLE IF NOT EXISTS TentaiDaicyo (
    SeitoCode TEXT, GasekiNo TEXT, Gakka TEXT, Gakunen TEXT, Class TEXT, Name TEXT, NameKana TEXT,
    Sex TEXT, BirthdayWareki TEXT, Birthday TEXT, ZaigakuCD TEXT, ParentName TEXT, PostNo TEXT,
    ParentAddress TEXT, Tel TEXT, Tekiyo TEXT, TentaiWareki TEXT, TentaiYMD TEXT, TentaiNendoWareki TEXT,
    TentaiNendo TEXT, Flag TEXT, TentaiSeireki TEXT, TentaiNendoSeireki TEXT, BirthdaySeireki TEXT, Seq INTEGER PRIMARY KEY
);
CREATE TABLE IF NOT EXISTS Ryugaku (
    SeitoCode TEXT, GakusekiNo TEXT, Gakka TEXT, Gakunen TEXT, Class TEXT, IndexNo TEXT, SyussekiNo TEXT,
    Name TEXT, Namekana TEXT, Sex TEXT, Birthday TEXT, Nenrei TEXT, ZaigakuCD TEXT, Nyugakunen TEXT,
    SotugyoGengo TEXT, SotugyoNen TEXT, SyussinKo TEXT, BrotherCD TEXT, TugakuType TEXT, BycicleNo TEXT,
    ParentName TEXT, ParentNamekana TEXT, PostCode TEXT, ParentAddres TEXT, Tel TEXT, Place TEXT,
    GesyukuPost TEXT, GesyukuAddress TEXT, GesyukuTel TEXT, Tekiyo TEXT, UketukeYMD TEXT, Tekiyo2 TEXT,
    RyugakuSyokai TEXT, RyugakuGakka TEXT, RyugakuGakunen TEXT, SyokaiNo TEXT, Kahi TEXT, KyokaYMD TEXT,
    RyugakuStYMD TEXT, RyugakuEdYMD TEXT, UketukeNendo TEXT
);
CREATE TABLE IF NOT EXISTS Kanri (SotugyoM INTEGER, SotugyoD INTEGER, SotugyoM_Kouki INTEGER, SotugyoD_Kouki INTEGER, MaxGakunen INTEGER);
CREATE TABLE IF NOT EXISTS Narabikae (
    Seito1 TEXT, Seito2 TEXT, Seito3 TEXT, Seito4 TEXT, Seito5 TEXT, Seito6 TEXT,
    Seito1Togle TEXT, Seito2Togle TEXT, Seito3Togle TEXT, Seito4Togle TEXT, Seito5Togle TEXT, Seito6Togle TEXT,
    Gakka1 TEXT, Gakka2 TEXT, Gakka3 TEXT, Gakka4 TEXT, Gakka5 TEXT, Gakka6 TEXT, Gakka7 TEXT, Gakka8 TEXT,
    Gakka9 TEXT, Gakka10 TEXT
);
CREATE TABLE IF NOT EXISTS ClassMaster (ID TEXT PRIMARY KEY, Class TEXT);
CREATE TABLE IF NOT EXISTS Class (Gakunen TEXT, Class TEXT, SakuinNo TEXT, Tannin TEXT, FukuTannin TEXT);
CREATE TABLE IF NOT EXISTS Gakka (Code TEXT PRIMARY KEY, Name TEXT, Flag TEXT, e_Gakka TEXT);
CREATE TABLE IF NOT EXISTS Gengo (Name TEXT, NameAlfa TEXT, StaSeirekiYear INTEGER);
CREATE TABLE IF NOT EXISTS PTA (Code TEXT PRIMARY KEY, Place TEXT, Flag TEXT);
CREATE TABLE IF NOT EXISTS Syussinko (Code TEXT PRIMARY KEY, Name TEXT);
-- One row of settings: graduation on March 1st, three grades, students sorted by grade, class and number.
INSERT INTO Kanri (SotugyoM, SotugyoD, MaxGakunen) VALUES (3, 1, 3);
INSERT INTO Narabikae (Seito1, Seito2, Seito3, Seito1Togle, Seito2Togle, Seito3Togle) VALUES ('学年', 'クラス', '出席番号', '0', '0', '0');
INSERT INTO Gengo VALUES ('明治', 'M', 1868), ('大正', 'T', 1912), ('昭和', 'S', 1926), ('平成', 'H', 1989), ('令和', 'R', 2019);
