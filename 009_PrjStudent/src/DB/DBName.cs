namespace PrjStudent.DB
{
    /// <summary>
    /// 値の順は ClsDB と ClsNendoKoushinDB のテーブル名一覧の順
    /// </summary>
    public enum DBName
    {
        基本情報,
        Class,
        Class別名,
        学科,
        管理,
        並び替え,
        PTA,
        留学,
        生徒台帳,
        卒業台帳,
        卒業台帳ネットワーク,
        出身校,
        退学休学,
        転入転出,
        転退台帳,
    }
}
