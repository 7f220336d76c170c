using System.Collections.Generic;
using System.IO;
using System.Linq;
using AnalyzeUma;
using Xunit;

namespace AnalyzeUmaTests
{
    // The app database UMADB stands beside AnalyzeUma.exe (here: the test output folder); each test starts without one.
    public class AppDbTest
    {
        private static readonly string UmaDb = Path.Combine(Path.GetDirectoryName(typeof(AnalyzeUmaAppDb).Assembly.Location), "UMADB");

        private static AnalyzeUmaAppDb NewAppDb()
        {
            AnalyzeUmaAppDb appDb = new AnalyzeUmaAppDb();
            appDb.GfnAnalyzeUmaAppDbDelete();
            Assert.True(appDb.GfnAnalyzeUmaAppDbInit());
            Common.AppUma = appDb;
            return appDb;
        }

        private static Common.FO_Parameter Conditions(Common.MenuKbn kbn, string content, string keibajo)
        {
            Common.FO_Parameter param = new Common.FO_Parameter();
            param.FO_KeyKbn = kbn;
            if (kbn == Common.MenuKbn.Operation) param.FO_KeyNo = "1";
            param.FO_SearchConditions.Add((int)Common.SearchConditions.AnalyzeContent, content);
            param.FO_SearchConditions.Add((int)Common.SearchConditions.Keibajo, keibajo);
            return param;
        }

        private static Dictionary<string, string> Stored(AnalyzeUmaAppDb appDb, string kbn, string keyNo)
        {
            return appDb.GetFO_SEARCHCONDITIONSData(kbn, keyNo).ToDictionary(c => c.JokenId.Trim(), c => c.JokenValue.Trim());
        }

        [Fact]
        public void InitCreatesTheAppTablesAndOpensThemAgain()
        {
            NewAppDb();

            string[] tables = null;
            BriraRen.BriraRen db = new BriraRen.BriraRen();
            db.BriraRenPath = UmaDb;
            Assert.True(db.TableNameGet(ref tables));
            Assert.Equal(new[] { "APP_CONFIG", "APP_FAVORITE", "APP_FAVORITEDTL", "APP_FO_SEARCHCONDITIONS" }, tables.OrderBy(t => t));

            // the next start finds the database and its tables
            Assert.True(new AnalyzeUmaAppDb().GfnAnalyzeUmaAppDbInit());
        }

        [Fact]
        public void ConfigIsWrittenAndReadBack()
        {
            AnalyzeUmaAppDb appDb = NewAppDb();
            string folder = "x";
            int major = 0, minor = 0, build = 0;

            // first start: nothing stored yet, which is what opens the first-run settings
            Assert.True(appDb.GfnGetConfigJRAVANDataFolder(ref folder));
            Assert.Equal("", folder);
            Assert.True(appDb.GfnGetConfigDataVersionInfo(ref major, ref minor, ref build));
            Assert.Equal(new[] { -1, -1, -1 }, new[] { major, minor, build });

            Assert.True(appDb.GfnSetConfigJRAVANDataFolder(@"C:\JVDATA\"));
            Assert.True(appDb.GfnSetConfigGazouFolder(@"C:\OUT\"));
            Assert.True(appDb.GfnSetConfigDataVersionInfo(1, 2, 3));
            Assert.True(appDb.GfnGetConfigJRAVANDataFolder(ref folder));
            Assert.Equal(@"C:\JVDATA\", folder);
            Assert.True(appDb.GfnGetConfigGazouFolder(ref folder));
            Assert.Equal(@"C:\OUT\", folder);
            Assert.True(appDb.GfnGetConfigDataVersionInfo(ref major, ref minor, ref build));
            Assert.Equal(new[] { 1, 2, 3 }, new[] { major, minor, build });

            // each image kind is stored as its code and read back as the same kind
            foreach (AmsPrint.AmsPrint.PRINT_MODE mode in new[] { AmsPrint.AmsPrint.PRINT_MODE.FILE_BMP, AmsPrint.AmsPrint.PRINT_MODE.FILE_JPG, AmsPrint.AmsPrint.PRINT_MODE.FILE_PNG })
            {
                AmsPrint.AmsPrint.PRINT_MODE read = AmsPrint.AmsPrint.PRINT_MODE.PRINTER;
                Assert.True(appDb.GfnSetConfigGazoKbn(mode));
                Assert.True(appDb.GfnGetConfigGazoKbn(ref read));
                Assert.Equal(mode, read);
            }
        }

        // ConfigSetWindow moves the JV data when its folder changes, here to a folder two levels below the old one
        [Fact]
        public void JvDataMovesToAFolderBelowTheOldOne()
        {
            string old = Path.Combine(Path.GetTempPath(), "jvmove" + System.Guid.NewGuid().ToString("N"));
            string moved = Path.Combine(old, "DATA", "NEW");
            Directory.CreateDirectory(Path.Combine(old, "DATA"));
            File.WriteAllText(Path.Combine(old, "DATA", "RA.dat"), "RA");
            File.WriteAllText(Path.Combine(old, "SE.dat"), "SE");

            AnalyzeUmaConfigSet configSet = new AnalyzeUmaConfigSet();
            configSet.SourceFolder = old;
            configSet.DestFolder = moved;
            Assert.True(configSet.GfnCopyDirectory());
            Assert.Equal("RA", File.ReadAllText(Path.Combine(moved, "DATA", "RA.dat")));
            Assert.Equal("SE", File.ReadAllText(Path.Combine(moved, "SE.dat")));
            Directory.Delete(old, true);
        }

        [Fact]
        public void VersionUpStoresTheProgramVersionAtStart()
        {
            AnalyzeUmaAppDb appDb = NewAppDb();
            int major = 0, minor = 0, build = 0;
            System.Diagnostics.FileVersionInfo program = System.Diagnostics.FileVersionInfo.GetVersionInfo(typeof(AnalyzeUmaAppDb).Assembly.Location);

            Assert.True(appDb.GfnSetConfigDataVersionInfo(0, 9, 9));
            Assert.True(new AnalyzeUmaVersionUp().GfnVersionUp());
            Assert.True(appDb.GfnGetConfigDataVersionInfo(ref major, ref minor, ref build));
            Assert.Equal(new[] { program.FileMajorPart, program.FileMinorPart, program.FileBuildPart }, new[] { major, minor, build });
        }

        [Fact]
        public void FavouritesAreWrittenListedUpdatedAndDeleted()
        {
            AnalyzeUmaAppDb appDb = NewAppDb();
            string keyNo = "";
            string[] buttons = null, keys = null;

            Assert.True(appDb.FavoriteDataWrite(ref keyNo, "中山の枠順", "枠順", "", Conditions(Common.MenuKbn.Favorite, "4", "06")));
            keyNo = "";
            Assert.True(appDb.FavoriteDataWrite(ref keyNo, "東京の人気", "人気", "", Conditions(Common.MenuKbn.Favorite, "6", "05")));

            Assert.True(appDb.GetFavoriteMenuButtonData(ref buttons, ref keys));
            Assert.Equal(new[] { "枠順", "人気", "", "" }, buttons);
            Assert.Equal(new[] { "01", "02", "", "" }, keys);
            Assert.Equal("05", Stored(appDb, "1", "02")["10"]);

            // a higher priority puts the second one first
            Assert.True(appDb.FavoriteDataUpdWrite("02", "東京の人気", "東京", "", 1));
            Assert.True(appDb.FavoriteDataUpdWrite("01", "中山の枠順", "中山", "", 2));
            Assert.True(appDb.GetFavoriteMenuButtonData(ref buttons, ref keys));
            Assert.Equal(new[] { "東京", "中山", "", "" }, buttons);

            // deleting frees its number and takes its conditions with it
            Assert.True(appDb.DeleteFavoriteData("01"));
            List<AnalyzeUmaAppTable.APP_FAVORITE> all = null;
            Assert.True(appDb.GetFavoriteAllData(ref all));
            Assert.Equal(new[] { "02" }, all.Select(f => f.KeyNo.Trim()));
            Assert.Empty(appDb.GetFO_SEARCHCONDITIONSData("1", "01"));
            Assert.Equal(1, appDb.GetAddFavoriteKeyNo());
        }

        [Fact]
        public void HistoryKeepsTheLastThreeSearchesNewestFirst()
        {
            AnalyzeUmaAppDb appDb = NewAppDb();
            string[] buttons = null, keys = null;

            foreach (string keibajo in new[] { "01", "02", "03", "04" })
            {
                Assert.True(appDb.FO_SEARCHCONDITIONSDataWrite(Conditions(Common.MenuKbn.Operation, "3", keibajo)));
            }

            Assert.True(appDb.GetOperationMenuButtonData(ref buttons, ref keys));
            Assert.Equal(new[] { "01", "02", "03" }, keys);
            Assert.Equal("04", Stored(appDb, "2", "01")["10"]);
            Assert.Equal("03", Stored(appDb, "2", "02")["10"]);
            Assert.Equal("02", Stored(appDb, "2", "03")["10"]);
            Assert.Empty(appDb.GetFO_SEARCHCONDITIONSData("2", "04"));
        }
    }
}
