/*
 * Declares two enums, one of table names and one of report names; Csv_FileSave uses a DBName
 * value's name as the CSV file name.
 */
namespace PrjDoc
{
    public enum DBName
    {
        保存年,
        定型文,
        大分類,
        中分類,
        小分類,
        文書,
        文書CSV取込,
        発信人,
        受信人,
        開催地,
        場所,
        配布先,
        分類,
    }

    public enum ReportName
    {
        ラベル,
        回答期限,
        発送文書書式,
        回答文書書式,
        基準表,
        決済伺い書,
        受付文書一覧,
        修正内容,
        出張予定一覧,
        背ラベル,
        配布先別文書一覧,
        発送文書一覧,
        分類別文書一覧,
        文書件名一覧,
        文書発送かがみ
    }

}
