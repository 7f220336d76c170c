/*
 * Describes the fixed-width record layouts of four application tables and converts between those
 * layouts and typed fields. The GfnGetFields methods return each table's column names, byte widths
 * and primary-key flags. Each record struct parses a byte-positioned string in SetDataB and
 * rebuilds one in GetWriteData, using the same field order and widths. Each INDEX_0 struct copies
 * its key values into an array of field-name and search-string pairs for lookups. Initialize must
 * run on every struct before its other methods, because it sets the record length or allocates the
 * lookup array.
 */
using System;
using BriraRen;
using UmaJVData;
using System.Windows.Forms;
using JVData_Struct = JvLinkConnect.JVLink_Stluct;

namespace AnalyzeUma
{
    /// <summary>
    /// Holds no state of its own beyond the four table-name strings, so the field-definition
    /// methods give the same result on any instance.
    /// </summary>
    public class AnalyzeUmaAppTable
    {
        //テーブル一覧をenumリストで指定
        public enum AppTable : int
        {
            /// <summary>
            /// Ordinals follow declaration order from 0, so APP_CONFIG is 0 and
            /// APP_FO_SEARCHCONDITIONS is 3; inserting a member renumbers every member after it.
            /// </summary>
            APP_CONFIG,
            APP_FAVORITE,
            APP_FAVORITEFTL,
            APP_FO_SEARCHCONDITIONS,
        }

        #region 定数
        //テーブル名を定数で指定
        public string TBL_APP_CONFIG = "APP_CONFIG";
        /// <summary>
        /// These names are public instance fields rather than constants, so they can be reassigned
        /// and are reached only through an instance.
        /// </summary>
        public string TBL_APP_FAVORITE = "APP_FAVORITE";
        public string TBL_APP_FAVORITEDTL = "APP_FAVORITEDTL";
        public string TBL_APP_FO_SEARCHCONDITIONS = "APP_FO_SEARCHCONDITIONS";
        #endregion

        /// <summary>
        /// Column widths here match the byte widths that APP_CONFIG reads and writes: 50, 50, 50
        /// and 250, which is 400 bytes in all.
        /// </summary>
        public BriraRen.BriraRen.DataFieldInfo[] GfnGetFieldsAPP_CONFIG()
        {
            // The new array's elements start with default values, and each column's name, size and
            // key flag is then written into them by index.
            BriraRen.BriraRen.DataFieldInfo[] stcField = new BriraRen.BriraRen.DataFieldInfo[4];
            stcField[0].strFiledName = "Program";
            stcField[1].strFiledName = "Section";
            stcField[2].strFiledName = "ConfigKey";
            stcField[3].strFiledName = "ConfigValue";
            stcField[0].lngSize = 50;
            stcField[1].lngSize = 50;
            stcField[2].lngSize = 50;
            stcField[3].lngSize = 250;
            // The first three columns together form the primary key, and APP_CONFIG_INDEX_0 looks
            // up records by those same three columns.
            stcField[0].enuPrimaryKey = BriraRen.BriraRen.PRIMARY_KEY.KEY_ON;
            stcField[1].enuPrimaryKey = BriraRen.BriraRen.PRIMARY_KEY.KEY_ON;
            stcField[2].enuPrimaryKey = BriraRen.BriraRen.PRIMARY_KEY.KEY_ON;
            stcField[3].enuPrimaryKey = BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF;
            return stcField;
        }
        /// <summary>
        /// Widths 2, 100, 50, 250 and 2 add up to 405, the record length that
        /// APP_FAVORITE.Initialize sets.
        /// </summary>
        public BriraRen.BriraRen.DataFieldInfo[] GfnGetFieldsAPP_FAVORITE()
        {
            BriraRen.BriraRen.DataFieldInfo[] stcField = new BriraRen.BriraRen.DataFieldInfo[5];
            stcField[0].strFiledName = "KeyNo";
            stcField[1].strFiledName = "Name";
            stcField[2].strFiledName = "ButtonName";
            stcField[3].strFiledName = "Remarks";
            stcField[4].strFiledName = "Priority";
            stcField[0].lngSize = 2;
            stcField[1].lngSize = 100;
            stcField[2].lngSize = 50;
            stcField[3].lngSize = 250;
            stcField[4].lngSize = 2;
            // KeyNo alone is the primary key, so two records sharing a KeyNo would collide;
            // APP_FAVORITE_INDEX_0 searches on this single column.
            stcField[0].enuPrimaryKey = BriraRen.BriraRen.PRIMARY_KEY.KEY_ON;
            stcField[1].enuPrimaryKey = BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF;
            stcField[2].enuPrimaryKey = BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF;
            stcField[3].enuPrimaryKey = BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF;
            stcField[4].enuPrimaryKey = BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF;
            return stcField;
        }
        /// <summary>
        /// This layout has three 10-byte columns after a 20-byte KeyNo, which is 50 bytes per row.
        /// </summary>
        public BriraRen.BriraRen.DataFieldInfo[] GfnGetFieldsAPP_FAVORITEDTL()
        {
            BriraRen.BriraRen.DataFieldInfo[] stcField = new BriraRen.BriraRen.DataFieldInfo[4];
            stcField[0].strFiledName = "KeyNo";
            stcField[1].strFiledName = "RowNo";
            stcField[2].strFiledName = "ColNo";
            stcField[3].strFiledName = "DataValue";
            stcField[0].lngSize = 20;
            stcField[1].lngSize = 10;
            stcField[2].lngSize = 10;
            stcField[3].lngSize = 10;
            // KeyNo, RowNo and ColNo together identify one DataValue cell.
            stcField[0].enuPrimaryKey = BriraRen.BriraRen.PRIMARY_KEY.KEY_ON;
            stcField[1].enuPrimaryKey = BriraRen.BriraRen.PRIMARY_KEY.KEY_ON;
            stcField[2].enuPrimaryKey = BriraRen.BriraRen.PRIMARY_KEY.KEY_ON;
            stcField[3].enuPrimaryKey = BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF;
            return stcField;
        }
        /// <summary>
        /// Widths 1, 2, 2, 2 and 200 add up to 207, the record length that
        /// APP_FO_SEARCHCONDITIONS.Initialize sets.
        /// </summary>
        public BriraRen.BriraRen.DataFieldInfo[] GfnGetFieldsAPP_FO_SEARCHCONDITIONS()
        {
            BriraRen.BriraRen.DataFieldInfo[] stcField = new BriraRen.BriraRen.DataFieldInfo[5];
            stcField[0].strFiledName = "KeyKbn";
            stcField[1].strFiledName = "KeyNo";
            stcField[2].strFiledName = "KeyMeisaiNo";
            stcField[3].strFiledName = "JokenId";
            stcField[4].strFiledName = "JokenValue";
            stcField[0].lngSize = 1;
            stcField[1].lngSize = 2;
            stcField[2].lngSize = 2;
            stcField[3].lngSize = 2;
            stcField[4].lngSize = 200;
            // The key is made of the first three columns, and these are the three fields that
            // APP_FO_SEARCHCONDITIONS_INDEX_0 fills in.
            stcField[0].enuPrimaryKey = BriraRen.BriraRen.PRIMARY_KEY.KEY_ON;
            stcField[1].enuPrimaryKey = BriraRen.BriraRen.PRIMARY_KEY.KEY_ON;
            stcField[2].enuPrimaryKey = BriraRen.BriraRen.PRIMARY_KEY.KEY_ON;
            stcField[3].enuPrimaryKey = BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF;
            stcField[4].enuPrimaryKey = BriraRen.BriraRen.PRIMARY_KEY.KEY_OFF;
            return stcField;
        }

        /// <summary>
        /// Holds one APP_CONFIG row as strings and converts it to and from the fixed 400-byte
        /// layout: Program, Section, ConfigKey, then ConfigValue.
        /// </summary>
        public struct APP_CONFIG
        {
            public string Program;	//  C	50:	プログラムID
            public string Section;	//  C	50:	セクション
            public string ConfigKey;	//  C	50:	キー
            public string ConfigValue;	//  C	250:	KeyNo毎に2桁繰上がりのキー番号で管理する。

            /// <summary>
            /// This is set only in Initialize, so on a default struct it is 0.
            /// </summary>
            private int DataLength;

            /// <summary>
            /// Empties all fields so that a reused struct carries no values from an earlier record.
            /// </summary>
            public void Initialize()
            {
                Program = "";        //  C	50:	プログラムID
                Section = "";        //  C	50:	セクション
                ConfigKey = "";        //  C	50:	キー
                ConfigValue = "";        //  C	250:	KeyNo毎に2桁繰上がりのキー番号で管理する。

                DataLength = 250;
            }

            /// <summary>
            /// Converts the string to bytes and cuts each field by byte position, so multi-byte
            /// characters count by their encoded bytes and not by characters.
            /// </summary>
            public void SetDataB(string VstrBUff)
            {
                try
                {
                    byte[] bteCopy = new byte[DataLength];
                    bteCopy = Common.Str2Byte(VstrBUff);

                    // Positions start at 1 and each field starts right after the previous one:
                    // Program takes bytes 1 to 50, Section 51 to 100, ConfigKey 101 to 150 and
                    // ConfigValue 151 to 400.
                    Program =  JVData_Struct.MidB2S(ref bteCopy, 1, 50);
                    Section = JVData_Struct.MidB2S(ref bteCopy, 51, 50);
                    ConfigKey = JVData_Struct.MidB2S(ref bteCopy, 101, 50);
                    ConfigValue = JVData_Struct.MidB2S(ref bteCopy, 151, 250);
                    } catch (Exception)
                {
                    // If conversion or slicing throws, for example on a short buffer, every field
                    // becomes spaces of its full width instead of being left half-filled.
                    String strWk = "";
                    Program = strWk.PadRight(50);
                    Section = strWk.PadRight(50);
                    ConfigKey = strWk.PadRight(50);
                    ConfigValue = strWk.PadRight(250);
                }
            }
            //***********************************************************
            //  機　　能　：　レコード出力処理
            //  返　　値　：　なし
            //  備　　考　：　Fixedタイプ
            //***********************************************************
            public void GetWriteData(ref string VstrBUff)
            {
                // Concatenates the fields in the order and widths that SetDataB reads, so a record
                // written here can be parsed back field by field.
                try
                {
                                VstrBUff = "";           //  書込用ﾜｰｸ ( ﾊﾞｲﾄ数 = length x 2 )
                    VstrBUff = VstrBUff + Common.GfnPaddingInBytes(Program, 50);   //  C	50	プログラムID
                    VstrBUff = VstrBUff + Common.GfnPaddingInBytes(Section, 50);   //  C	50	セクション
                    VstrBUff = VstrBUff + Common.GfnPaddingInBytes(ConfigKey, 50);   //  C	50	キー
                    VstrBUff = VstrBUff + Common.GfnPaddingInBytes(ConfigValue, 250);   //  C	250	KeyNo毎に2桁繰上がりのキー番号で管理する。
                }
                catch (Exception)
                {
                    // On an exception the caller receives an empty string.
                    VstrBUff = "";
                    VstrBUff.PadRight(DataLength);
                }
            }
        }

        /// <summary>
        /// Lookup key for APP_CONFIG made of its three primary-key columns; set the fields, call
        /// Initialize first and then SetIndex.
        /// </summary>
        public struct APP_CONFIG_INDEX_0
        {
            public string Program;	//  C	50:	プログラムID
            public string Section;	//  C	50:	セクション
            public string ConfigKey;	//  C	50:	キー

            public BriraRen.BriraRen.SelectInfo[] stcIndexInfo;

            public void Initialize()
            {
                Program = "";        //  C	50:	プログラムID
                Section = "";        //  C	50:	セクション
                ConfigKey = "";        //  C	50:	キー

                // Three slots, one for each key column that SetIndex fills; SetIndex fails with a
                // null array if Initialize was skipped.
                stcIndexInfo = new BriraRen.BriraRen.SelectInfo[3];
            }

            /// <summary>
            /// Copies the current field values, so assigning Program, Section or ConfigKey after
            /// this call does not change the lookup array.
            /// </summary>
            public void SetIndex()
            {
			            stcIndexInfo[0].strFiledName = "Program";
			            stcIndexInfo[0].strFindStr = Program;
			            stcIndexInfo[1].strFiledName = "Section";
			            stcIndexInfo[1].strFindStr = Section;
			            stcIndexInfo[2].strFiledName = "ConfigKey";
			            stcIndexInfo[2].strFindStr = ConfigKey;
            }
        }


        /// <summary>
        /// Holds one APP_FAVORITE row and converts it to and from the fixed 405-byte layout, keyed
        /// by KeyNo alone.
        /// </summary>
        public struct APP_FAVORITE
        {
            public string KeyNo;	//  C	2:	KeyNo毎に2桁繰上がりのキー番号で管理する。
            public string Name;	//  S	100:	名称・***UTF8での使用を想定しています。
            public string ButtonName;	//  C	50:	
            public string Remarks;	//  C	250:	
            public string Priority;	//  C	2:	

            private int DataLength;

            public void Initialize()
            {
                KeyNo = "";        //  C	2:	KeyNo毎に2桁繰上がりのキー番号で管理する。
                Name = "";        //  S	100:	名称・***UTF8での使用を想定しています。
                ButtonName = "";        //  C	50:	
                Remarks = "";        //  C	250:	
                Priority = "";        //  C	2:	

                // 2 + 100 + 50 + 250 + 2 = 405, the sum of the field widths that SetDataB and
                // GetWriteData use.
                DataLength = 405;
            }

            public void SetDataB(string VstrBUff)
            {
                try
                {
                    byte[] bteCopy = new byte[DataLength];
                    bteCopy = Common.Str2Byte(VstrBUff);

                    // KeyNo takes bytes 1 to 2, Name 3 to 102, ButtonName 103 to 152, Remarks 153
                    // to 402 and Priority 403 to 404.
                    KeyNo = JVData_Struct.MidB2S(ref bteCopy, 1, 2);
                    Name = JVData_Struct.MidB2S(ref bteCopy, 3, 100);
                    ButtonName = JVData_Struct.MidB2S(ref bteCopy, 103, 50);
                    Remarks = JVData_Struct.MidB2S(ref bteCopy, 153, 250);
                    Priority = JVData_Struct.MidB2S(ref bteCopy, 403, 2);
                    } catch (Exception)
                {
                    // On failure each field is filled with spaces to its own width, so the total
                    // is still 405 characters.
                    String strWk = "";
                    KeyNo = strWk.PadRight(2);
                    Name = strWk.PadRight(100);
                    ButtonName = strWk.PadRight(50);
                    Remarks = strWk.PadRight(250);
                    Priority = strWk.PadRight(2);
                }
            }
            //***********************************************************
            //  機　　能　：　レコード出力処理
            //  返　　値　：　なし
            //  備　　考　：　Fixedタイプ
            //***********************************************************
            public void GetWriteData(ref string VstrBUff)
            {
                try
                {
                                // Fields are appended in the order KeyNo, Name, ButtonName,
                                // Remarks, Priority, which mirrors the read positions in SetDataB.
                                VstrBUff = "";           //  書込用ﾜｰｸ ( ﾊﾞｲﾄ数 = length x 2 )
                    VstrBUff = VstrBUff + Common.GfnPaddingInBytes(KeyNo, 2);   //  C	2	KeyNo毎に2桁繰上がりのキー番号で管理する。
                    VstrBUff = VstrBUff + Common.GfnPaddingInBytes(Name, 100);  //  S	100	名称・***UTF8での使用を想定しています。
                    VstrBUff = VstrBUff + Common.GfnPaddingInBytes(ButtonName, 50);  //  C	50	
                    VstrBUff = VstrBUff + Common.GfnPaddingInBytes(Remarks, 250);  //  C	250	
                    VstrBUff = VstrBUff + Common.GfnPaddingInBytes(Priority, 2);  //  C	2	
                }
                catch (Exception)
                {
                    VstrBUff = "";
                    VstrBUff.PadRight(DataLength);
                }
            }
        }

        /// <summary>
        /// Single-column lookup on KeyNo; Initialize allocates the one-slot array that SetIndex
        /// writes into.
        /// </summary>
        public struct APP_FAVORITE_INDEX_0
        {
            public string KeyNo;	//  C	2:	KeyNo毎に2桁繰上がりのキー番号で管理する。

            public BriraRen.BriraRen.SelectInfo[] stcIndexInfo;

            public void Initialize()
            {
                KeyNo = "";        //  C	2:	KeyNo毎に2桁繰上がりのキー番号で管理する。

                // One slot, for the single key column.
                stcIndexInfo = new BriraRen.BriraRen.SelectInfo[1];
            }

            public void SetIndex()
            {
			            stcIndexInfo[0].strFiledName = "KeyNo";
			            stcIndexInfo[0].strFindStr = KeyNo;
            }
        }


        /// <summary>
        /// Holds one APP_FO_SEARCHCONDITIONS row, whose first three fields form the key and whose
        /// JokenValue carries up to 200 bytes of condition data.
        /// </summary>
        public struct APP_FO_SEARCHCONDITIONS
        {
            public string KeyKbn;	//  C	1:	一般検索に0、条件式に1、 優先順位に2
            public string KeyNo;	//  C	2:	0101のような形でYYMM形式。
            public string KeyMeisaiNo;	//  C	2:	0スタート
            public string JokenId;	//  C	2:	0スタート
            public string JokenValue;	//  C	200:	Tallkalvotのような形で、入力情報をタブ区切り

            private int DataLength;

            public void Initialize()
            {
                KeyKbn = "";        //  C	1:	一般検索に0、条件式に1、 優先順位に2
                KeyNo = "";        //  C	2:	0101のような形でYYMM形式。
                KeyMeisaiNo = "";        //  C	2:	0スタート
                JokenId = "";        //  C	2:	0スタート
                JokenValue = "";        //  C	200:	Tallkalvotのような形で、入力情報をタブ区切り

                // 1 + 2 + 2 + 2 + 200 = 207 bytes, matching the widths in
                // GfnGetFieldsAPP_FO_SEARCHCONDITIONS.
                DataLength = 207;
            }

            public void SetDataB(string VstrBUff)
            {
                try
                {
                    byte[] bteCopy = new byte[DataLength];
                    bteCopy = Common.Str2Byte(VstrBUff);

                    // Worked layout: KeyKbn is byte 1, KeyNo bytes 2 to 3, KeyMeisaiNo bytes 4 to
                    // 5, JokenId bytes 6 to 7 and JokenValue bytes 8 to 207.
                    KeyKbn = JVData_Struct.MidB2S(ref bteCopy, 1, 1);
                    KeyNo = JVData_Struct.MidB2S(ref bteCopy, 2, 2);
                    KeyMeisaiNo = JVData_Struct.MidB2S(ref bteCopy, 4, 2);
                    JokenId = JVData_Struct.MidB2S(ref bteCopy, 6, 2);
                    JokenValue = JVData_Struct.MidB2S(ref bteCopy, 8, 200);
                    } catch (Exception)
                {
                    // A failed parse leaves all five fields as spaces of their widths, which
                    // cannot be told apart from a record that really held blanks.
                    String strWk = "";
                    KeyKbn = strWk.PadRight(1);
                    KeyNo = strWk.PadRight(2);
                    KeyMeisaiNo = strWk.PadRight(2);
                    JokenId = strWk.PadRight(2);
                    JokenValue = strWk.PadRight(200);
                }
            }
            //***********************************************************
            //  機　　能　：　レコード出力処理
            //  返　　値　：　なし
            //  備　　考　：　Fixedタイプ
            //***********************************************************
            public void GetWriteData(ref string VstrBUff)
            {
                try
                {
                                // Builds the 207-byte record in key order first, so records
                                // written this way begin with their key columns.
                                VstrBUff = "";           //  書込用ﾜｰｸ ( ﾊﾞｲﾄ数 = length x 2 )
                    VstrBUff = VstrBUff + Common.GfnPaddingInBytes(KeyKbn, 1);   //  C	1	一般検索に0、条件式に1、 優先順位に2
                    VstrBUff = VstrBUff + Common.GfnPaddingInBytes(KeyNo, 2);   //  C	2	0101のような形でYYMM形式。
                    VstrBUff = VstrBUff + Common.GfnPaddingInBytes(KeyMeisaiNo, 2);   //  C	2	0スタート
                    VstrBUff = VstrBUff + Common.GfnPaddingInBytes(JokenId, 2);   //  C	2	0スタート
                    VstrBUff = VstrBUff + Common.GfnPaddingInBytes(JokenValue, 200);  //  C	200	Tallkalvotのような形で、入力情報をタブ区切り
                }
                catch (Exception)
                {
                    // The caller receives an empty string on failure.
                    VstrBUff = "";
                    VstrBUff.PadRight(DataLength);
                }
            }
        }

        /// <summary>
        /// Lookup key for APP_FO_SEARCHCONDITIONS made of KeyKbn, KeyNo and KeyMeisaiNo, the same
        /// three columns flagged as primary key.
        /// </summary>
        public struct APP_FO_SEARCHCONDITIONS_INDEX_0
        {
            public string KeyKbn;	//  C	1:	一般検索に0、条件式に1、 優先順位に2
            public string KeyNo;	//  C	2:	0101のような形でYYMM形式。
            public string KeyMeisaiNo;	//  C	2:	0スタート

            public BriraRen.BriraRen.SelectInfo[] stcIndexInfo;

            public void Initialize()
            {
                KeyKbn = "";        //  C	1:	一般検索に0、条件式に1、 優先順位に2
                KeyNo = "";        //  C	2:	0101のような形でYYMM形式。
                KeyMeisaiNo = "";        //  C	2:	0スタート

                // Three slots, matching the three pairs that SetIndex writes.
                stcIndexInfo = new BriraRen.BriraRen.SelectInfo[3];
            }

            /// <summary>
            /// Pairs each column name with its current value; call it after Initialize and after
            /// the three key fields are assigned.
            /// </summary>
            public void SetIndex()
            {
			            stcIndexInfo[0].strFiledName = "KeyKbn";
			            stcIndexInfo[0].strFindStr = KeyKbn;
			            stcIndexInfo[1].strFiledName = "KeyNo";
			            stcIndexInfo[1].strFindStr = KeyNo;
			            stcIndexInfo[2].strFiledName = "KeyMeisaiNo";
			            stcIndexInfo[2].strFindStr = KeyMeisaiNo;
            }
        }
    }
}
