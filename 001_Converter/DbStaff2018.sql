-- Schema of the older staff system's database (職員システム2018): the database that
-- 012_StaffEldeniaToDotNetConvert fills from the CSV exports and 001_Converter reads as the old DB.
-- Columns are those that the two programs write and read; ClsDB.DB_Check needs all 31 tables.
CREATE TABLE BasicInfo (schoolname TEXT, abbreviation TEXT, headmastername TEXT, pursername TEXT, schoolno TEXT, course TEXT, postno TEXT, address TEXT, tel TEXT, fax TEXT, email TEXT);
CREATE TABLE Gakunen (Code INTEGER, Gakunen TEXT);
CREATE TABLE Menkyo (Code INTEGER, Menkyo TEXT);
CREATE TABLE Umu (Code INTEGER, Umu TEXT);
CREATE TABLE Class (Code INTEGER, Class TEXT);
CREATE TABLE Gakka (Code INTEGER, Gakka TEXT);
CREATE TABLE Katei (Code INTEGER, Katei TEXT);
CREATE TABLE KoumuBunsyou (Code INTEGER, Bunsyou TEXT);
CREATE TABLE Kyouka (Code INTEGER, Kyouka TEXT);
CREATE TABLE Zokugara (Code INTEGER, Zokugara TEXT);
CREATE TABLE Syokumei (No INTEGER, Code INTEGER, Name TEXT, Etc TEXT);
CREATE TABLE YouSyoCyuKo (Code INTEGER, Name TEXT);
CREATE TABLE Tuukin (No INTEGER, Tuukin TEXT);
CREATE TABLE Teikiken (Teikiken TEXT);
CREATE TABLE Kukan (Kukan TEXT);
CREATE TABLE Kessaisya (CD INTEGER, Name TEXT);
CREATE TABLE KinmuSeirisya (Name TEXT);
CREATE TABLE SinsaiHoliday (Month INTEGER, Day INTEGER);
CREATE TABLE JikanKyuDaykansan (TimeHour INTEGER, TimeMinute INTEGER);
CREATE TABLE JidoTeateSikyuGakuSet (A INTEGER, B INTEGER, C INTEGER, D INTEGER, E INTEGER);
CREATE TABLE JidoTeateSikyuGakuSetC AS SELECT * FROM JidoTeateSikyuGakuSet WHERE 0;
CREATE TABLE Holidays (Year INTEGER, Month INTEGER, Day INTEGER, Holiday TEXT);
CREATE TABLE NenreiHyo (NendoWa TEXT, NendoSeireki TEXT, School TEXT, Gakunen TEXT, Nenrei TEXT, StartDay TEXT, EndDay TEXT);
CREATE TABLE SyokuinDaichoC (No TEXT, SyokuCD TEXT, SyokuMei TEXT, SyokuinNo TEXT, SyokuinName TEXT, Syokunenkubun TEXT,
    SyokuinKana TEXT, BirthdayWago TEXT, BirthdayYMD TEXT, Nenrei TEXT, KyoukaCD TEXT, TantoKyouka TEXT, BunsyouCD TEXT,
    Bunsyou TEXT, KumiJun TEXT, ClassTannin TEXT, SainenWago TEXT, SainenYMD TEXT, KinzokuNensu TEXT, KonenWago TEXT,
    KonenYMD TEXT, GenzaiKonensu TEXT, PostCD TEXT, Address TEXT, Tel TEXT, Money TEXT, License TEXT, A TEXT, B TEXT,
    Flg TEXT, Groupe TEXT, Katei TEXT, GakkaCD TEXT, Gakka TEXT, Gakunen TEXT, Class TEXT, YukoKigenGengo TEXT,
    YukoKigen TEXT, Etc TEXT, NenreiW TEXT, KinzokuNenW TEXT, GenzaikonenW TEXT, FlgA TEXT, FlgB TEXT, KyusyokuFlg TEXT,
    TennyuFlg TEXT, PrintFlg1 TEXT, PrintFlg2 TEXT, PrintFlg3 TEXT, PrintFlg4 TEXT, PrintFlg5 TEXT, KinmuJyokyoFlg TEXT,
    KateiCD TEXT);
CREATE TABLE SyokuinDaichoCDell AS SELECT * FROM SyokuinDaichoC WHERE 0;
CREATE TABLE FuyouDaichoC (No TEXT, SyokuinName TEXT, SyokuinNo TEXT, SyokunenKubun TEXT, HifuyousyaName TEXT,
    BirthdayGengo TEXT, BirthdayY TEXT, BirthdayM TEXT, BirthdayD TEXT, BirthdayYMD TEXT, ZokugaraCD TEXT, Zokugara TEXT,
    Nenrei TEXT, YoSyoCyuKo TEXT, Gakunenn TEXT, FuyouTeateUM TEXT, TokureiKyufuUM TEXT, Nenrei1 TEXT, NobeTukiSu TEXT,
    SikyuTukiSu TEXT, SikyuGaku TEXT, SyometuY TEXT, SyometuM TEXT, SyometuYM TEXT, SyometuMoney TEXT, Flg TEXT,
    Groupe1 TEXT, Groupe2 TEXT, NenreiW TEXT, SyokuCD TEXT);
CREATE TABLE FuyouDaichoCDell AS SELECT * FROM FuyouDaichoC WHERE 0;
CREATE TABLE JidoTeateCalcHozonC (Nendo INTEGER, SyokuinNo TEXT, SyokuinName TEXT, SyokunenKubun TEXT, No TEXT,
    HifuyousyaName TEXT, Birthday TEXT, ZokugaraCD TEXT, Zokugara TEXT, Nenrei INTEGER, NenreiInfo TEXT, Etc TEXT,
    FuyouTeateUM TEXT, TokureiKyufuUM TEXT, Month02 INTEGER, Month03 INTEGER, Month04 INTEGER, Month05 INTEGER,
    Month06 INTEGER, Month07 INTEGER, Month08 INTEGER, Month09 INTEGER, Month10 INTEGER, Month11 INTEGER, Month12 INTEGER,
    Month01 INTEGER, SikyuM06 INTEGER, SikyuM10 INTEGER, SikyuM02 INTEGER, SikyuYear INTEGER, Ninsu INTEGER,
    M02Ymd TEXT, M06Ymd TEXT, M10Ymd TEXT);
CREATE TABLE TuukinDaicyo (SyokuinNo TEXT, SyokuCD TEXT, SyokuMei TEXT, SyokuinName TEXT, SyokunenKubun TEXT, Address TEXT,
    Kukan1 TEXT, Kukan2 TEXT, Kukan3 TEXT, Kukan4 TEXT, Kukan5 TEXT, Tukinn1 TEXT, Tukinn2 TEXT, Tukinn3 TEXT,
    Tukinn4 TEXT, Tukinn5 TEXT, Len1 REAL, Len2 REAL, Len3 REAL, Len4 REAL, Len5 REAL, Teiki1 TEXT, Teiki2 TEXT,
    Teiki3 TEXT, Teiki4 TEXT, Teiki5 TEXT, Money1 INTEGER, Money2 INTEGER, Money3 INTEGER, Money4 INTEGER,
    Money5 INTEGER, LenTatal REAL, MoneyTotal INTEGER);
CREATE TABLE KurikosiDayC (SyokuinNo TEXT, KoyomiYear INTEGER, PreYearDay REAL, PreUsedDay REAL);
CREATE TABLE KinmuJyokyoC (YearWa TEXT, Year INTEGER, Month INTEGER, No TEXT, SyokuCD TEXT, SyokunenKubun TEXT, SyokuNo TEXT,
    SyokuMei TEXT, SyokuinName TEXT, SyutuNitisu REAL, Syukkinsu REAL, Syucyosu REAL, KensyuDay REAL, KensyuHour REAL,
    NenkyuDay REAL, NenkyuHour REAL, NenkyuMin REAL, KosaiDay REAL, KosaiHour REAL, SyobyoDay REAL, SyobyoHour REAL,
    EtcHolidayDay REAL, EtcHolidayHour REAL, KekkinDay REAL, KekkinHour REAL, JosanDay REAL, Flg TEXT,
    KyusyokuKubun TEXT, TennyuFlg TEXT);
