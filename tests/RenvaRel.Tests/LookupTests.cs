using System;
using System.IO;
using System.Linq;
using RenvaRel.BookSrch;
using RenvaRel.ChkDigit;
using RenvaRel.ZipCode;
using Xunit;

namespace RenvaRel.Tests
{
    /// <summary>Zip-code lookup, check digits and the book search.</summary>
    public class LookupTests : IDisposable
    {
        private readonly string dir = Path.Combine(Path.GetTempPath(), "renvarel-lookup-" + Guid.NewGuid().ToString("N"));

        public LookupTests() { Directory.CreateDirectory(dir); }
        public void Dispose() { Directory.Delete(dir, true); }

        private string Write(string name, params string[] lines)
        {
            string path = Path.Combine(dir, name);
            File.WriteAllLines(path, lines, System.Text.Encoding.Default);
            return path;
        }

        [Fact]
        public void ZipCodesAreFoundByTheirFirstDigits()
        {
            ClsZipCodeList list = new ClsZipCodeList();
            list.Load(Write("zip.csv",
                "13101,\"100  \",\"1000001\",\"ﾄｳｷｮｳﾄ\",\"ﾁﾖﾀﾞｸ\",\"ﾁﾖﾀﾞ\",\"東京都\",\"千代田区\",\"千代田\",0,0,0,0,0,0",
                "13101,\"102  \",\"1020072\",\"ﾄｳｷｮｳﾄ\",\"ﾁﾖﾀﾞｸ\",\"ｲｲﾀﾞﾊﾞｼ\",\"東京都\",\"千代田区\",\"飯田橋\",0,0,1,0,0,0",
                "27128,\"540  \",\"5400002\",\"ｵｵｻｶﾌ\",\"ｵｵｻｶｼﾁｭｳｵｳｸ\",\"ｵｵｻｶｼﾞｮｳ\",\"大阪府\",\"大阪市中央区\",\"大阪城\",0,0,0,0,0,0"));

            ClsZipCode hit = (ClsZipCode)list.GetCodeSrch(ClsZipCode.CvtHifnRemove("102-0072"))[0];
            Assert.Equal("飯田橋", hit.strTown);
            Assert.Equal(13101, hit.Code);
            Assert.Equal(1, hit.val[2]);
            Assert.Equal(new[] { "13101", "1020072", "東京都", "千代田区", "飯田橋" },
                hit.GetListViewItem().SubItems.Cast<System.Windows.Forms.ListViewItem.ListViewSubItem>().Select(s => s.Text));
            Assert.Equal(2, list.GetCodeSrch("10").Count);
            Assert.Equal(3, list.GetCodeSrch("").Count);
            Assert.Empty(list.GetCodeSrch("999"));
            // A code longer than the stored ones, such as one typed with its hyphen, finds nothing.
            Assert.Empty(list.GetCodeSrch("102-0072"));
            Assert.Equal("102-0072", ClsZipCode.CvtHifnAdd(hit.strCode2));
            Assert.Equal("540", ClsZipCode.CvtHifnAdd("540"));
        }

        [Fact]
        public void CheckDigitsFollowTheirWeightsAndModulus()
        {
            ClsChkDigit chk = new ClsChkDigit();
            // Weights 2,1 with the digits of each product summed (Luhn), and with plain products.
            Assert.Equal(3, chk.Chk0("7992739871"));
            Assert.Equal(9, chk.Chk0("5"));
            Assert.Equal(5, chk.Chk1("12"));
            Assert.Equal(0, chk.Chk1("5"));
            // Weights 3,1: the JAN code 490123456789-4.
            Assert.Equal(4, chk.Chk2("490123456789"));
            // Weights 2 to 7 repeating, modulus 11; remainders 0 and 1 give 0.
            Assert.Equal(6, chk.Chk3("123"));
            Assert.Equal(0, chk.Chk3("6"));
            Assert.Equal(9, chk.Chk3("1000000"));
            // Weights 1 to 9 then 0: the tenth digit from the right counts for nothing.
            Assert.Equal(1, chk.Chk4("50"));
            Assert.Equal(0, chk.Chk4("5000000000"));
        }

        [Fact]
        public void BookSearchMatchesTheTitleWithIgnoredCharactersLeftOut()
        {
            ClsDataTableList books = new ClsDataTableList();
            books.Load(Write("books.csv",
                "ID,著者名,著者名かな,書名,書名かな,副書名,副書名かな,叢書名等,叢書名等かな,出版社,版年,本体価格,頁数,内容紹介,件名,判型,ISBN,TRCMARCNO,キーワード",
                "1,夏目漱石,なつめそうせき,吾輩は猫である,わがはいはねこである,,,,,岩波書店,1990,700,500p,,,文庫,4003101014,,猫",
                "2,宮沢賢治,みやざわけんじ,銀河 鉄道の夜,ぎんがてつどうのよる,,,,,新潮社,1989,400,350p,,,文庫,4101092052,,鉄道",
                "3,夏目漱石,なつめそうせき,こころ,こころ,,,,,岩波書店,1989,600,330p,,,文庫,4003101022,,"));
            Assert.Equal(3, books.Count);

            ClsDataTableList hits = books.GetSrch("銀河　鉄道", " 　");
            Assert.Equal(new[] { 2 }, hits.Cast<ClsDataTable>().Select(b => b.ID));
            // Several words are one text once the ignored characters go: they must stand together.
            Assert.Empty(books.GetSrch("吾輩 猫", " "));
            // Only the title is searched.
            Assert.Empty(books.GetSrch("漱石", ""));
            ClsDataTable kokoro = (ClsDataTable)books.GetSrch("こころ", "")[0];
            Assert.Equal("こころ", kokoro.書名);
            Assert.Equal(600, kokoro.本体価格);

            ClsDataTable copy = new ClsDataTable();
            Assert.True(copy.Set(kokoro.GetCSV()));
            Assert.Equal("こころ", copy.書名);
            Assert.Equal("岩波書店", copy.出版社);

            // A holding record of BookTable.csv whose quoted remark holds a comma.
            ClsDataTableB held = new ClsDataTableB();
            held.Set("2024/04/01,1,山田書店,913,913,ナ,1,913ナ,700,図書費,書庫,0,0,2024/04/01,,0,,0,2024/04/01,0,0,0,7,0,,,,,,,,1,\"寄贈,記念\"");
            Assert.Equal("寄贈,記念", held.備考);
        }
    }
}
