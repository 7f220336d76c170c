using System.Collections.Generic;
using AnalyzeUma;
using Xunit;

// AppDbTest and this class share the app database UMADB beside the exe: one test at a time.
[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace AnalyzeUmaTests
{
    // What the favourite windows show and allow, read through AnalyzeUmaAppDb as the windows read it.
    public class WindowsLogicTest
    {
        private static AnalyzeUmaAppDb NewAppDb()
        {
            AnalyzeUmaAppDb appDb = new AnalyzeUmaAppDb();
            appDb.GfnAnalyzeUmaAppDbDelete();
            Assert.True(appDb.GfnAnalyzeUmaAppDbInit());
            Common.AppUma = appDb;
            return appDb;
        }

        // SearchWindow's "add to favourites": the conditions of a racecourse analysis
        private static Common.FO_Parameter Favourite(string keibajo)
        {
            Common.FO_Parameter param = new Common.FO_Parameter();
            param.FO_KeyKbn = Common.MenuKbn.Favorite;
            param.FO_SearchConditions.Add((int)Common.SearchConditions.AnalyzeContent, "3");
            param.FO_SearchConditions.Add((int)Common.SearchConditions.Keibajo, keibajo);
            return param;
        }

        [Fact]
        public void FavouritePanelShowsTheFirstThreeAndTheRestBehindTheFourthButton()
        {
            AnalyzeUmaAppDb appDb = NewAppDb();
            string[] buttons = null, keys = null;

            foreach (string name in new[] { "A", "B", "C", "D", "E" })
            {
                string keyNo = "";
                Assert.True(appDb.FavoriteDataWrite(ref keyNo, name, name, "", Favourite("05")));
            }
            // FavoriteSettingWindow's order: E first, then A..D
            Assert.True(appDb.FavoriteDataUpdWrite("05", "E", "E", "", 1));
            for (int i = 1; i <= 4; i++)
            {
                Assert.True(appDb.FavoriteDataUpdWrite(i.ToString("00"), ((char)('A' + i - 1)).ToString(), ((char)('A' + i - 1)).ToString(), "", i + 1));
            }

            // FavoriteWindow: buttons 1-3 are the first three, button 4 ("その他") shows when a fourth exists
            Assert.True(appDb.GetFavoriteMenuButtonData(ref buttons, ref keys));
            Assert.Equal(new[] { "E", "A", "B", "C" }, buttons);
            Assert.Equal(new[] { "05", "01", "02", "03" }, keys);

            // B moved last: B's slot, which holds the lowest-ranked of the four read first, makes room for E, not D's
            Assert.True(appDb.FavoriteDataUpdWrite("02", "B", "B", "", 6));
            Assert.True(appDb.GetFavoriteMenuButtonData(ref buttons, ref keys));
            Assert.Equal(new[] { "E", "A", "C", "D" }, buttons);

            // ItemSelectWindos (favourites, other): every favourite, from the fourth on after sorting
            List<AnalyzeUmaAppTable.APP_FAVORITE> all = null;
            Assert.True(appDb.GetFavoriteAllData(ref all));
            Assert.Equal(5, all.Count);
        }

        [Fact]
        public void TheHundredthFavouriteIsRefusedWithItsNumber()
        {
            AnalyzeUmaAppDb appDb = NewAppDb();

            for (int i = 1; i <= 99; i++)
            {
                string keyNo = "";
                Assert.True(appDb.FavoriteDataWrite(ref keyNo, "F" + i, "F" + i, "", Favourite("06")));
            }

            // SearchWindow refuses to open FavoriteAddWindow past 99; FavoriteAddWindow reads the number it gets back
            Assert.Equal(100, appDb.GetAddFavoriteKeyNo());
            string refused = "";
            Assert.False(appDb.FavoriteDataWrite(ref refused, "F100", "F100", "", Favourite("06")));
            Assert.Equal("100", refused);
            List<AnalyzeUmaAppTable.APP_FAVORITE> all = null;
            Assert.True(appDb.GetFavoriteAllData(ref all));
            Assert.Equal(99, all.Count);
            Assert.Empty(appDb.GetFO_SEARCHCONDITIONSData("1", "100"));
        }
    }
}
