using System;
using System.IO;
using PrjStudent.Ini;
using Xunit;

namespace PrjStudent.Tests
{
    public class StartTests
    {
        [Fact]
        public void Start_ReadsSettings_MakesTheDBs_AndLoadsTheSchoolData()
        {
            ClsIniSettings settings = Program.IniLoad(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../../009_PrjStudent/Sp.config"));
            Assert.Equal("data\\DbStudent.db", settings.GetDataSource());
            Assert.Equal("data\\kihon.db", settings.GetKihonDataSource());
            Assert.Null(settings.GetSotugyouDataSource());

            TestDB.Create();
            TestDB.Execute("INSERT INTO kihon (schoolname, course) VALUES ('県立高校', '定時制')", StaticDB.KihonDBPathName);
            var kihonDB = new ClsKihonDB();
            kihonDB.GetDBKihonData();
            kihonDB.GetDBSeitKihonData();

            Assert.Equal("県立高校", ClsGlobalVar._schoolName);
            Assert.Equal("定時制", ClsGlobalVar._course);
            Assert.Equal(3, ClsGlobalVar._maxGakunen);
            Assert.Equal(" order by Gakunen asc,Length(Class) asc,Class asc,SyssekiNo asc, SeitoCode ASC", ClsGlobalVar._sortSqlKey);
        }
    }
}
