// Stand-in for the central service: the statistics operations (Server_statistics, _area, _testunit), the per-unit counts the client's own single-unit statistics takes, run by SQL on the server for the units asked and written to FLDQJC_Statistics_CityDetailed.
using System;
using System.Data;
using System.Data.SqlClient;
using System.Globalization;

namespace CentralServiceStandIn
{
    public sealed partial class CentralService
    {
        const string AllIndustries = "所有行业";
        const string HalfYear = "半年";
        const string Qualified = "合格";

        /// <summary>
        /// Counts, for each unit of the operation, the sites and inspections of the period and industry group
        /// the client wrote into FLDQJC_Statistics_CityDetailed_State, replaces FLDQJC_Statistics_CityDetailed
        /// with one row per unit, marks the state done and answers the new rows.
        /// Server_statistics takes every serving unit, _area those of the calling unit's city, _testunit the calling unit.
        /// </summary>
        DataSet Statistics(string op, string unitCode)
        {
            using (var cn = new SqlConnection(connectionString))
            {
                cn.Open();
                DataTable state = Select(cn, "SELECT Start_Time, End_Time, IndustryType FROM FLDQJC_Statistics_CityDetailed_State");
                if (state.Rows.Count == 0) throw new InvalidOperationException("FLDQJC_Statistics_CityDetailed_State holds no row");
                string d1 = Day(state.Rows[0]["Start_Time"]), d2 = Day(state.Rows[0]["End_Time"]);
                string industry = Convert.ToString(state.Rows[0]["IndustryType"]).Trim();
                // An industry group stands for the industry types filed under its ID.
                string only = industry == "" || industry == AllIndustries ? "" :
                    " AND IndustryType IN (SELECT IndustryType FROM DD_FLDQJC_IndustryType WHERE ID IN (SELECT ID FROM DD_FLDQJC_IndustryTypeGroup WHERE Industry_Type = @industry))";

                string units = "SELECT * FROM basicinfo_units WHERE Services_Tag='1' AND DetectionUnit_Code<>'210103'";
                if (op == "Server_statistics_area") units += " AND City = (SELECT City FROM basicinfo_units WHERE DetectionUnit_Code = @unit)";
                else if (op == "Server_statistics_testunit") units = "SELECT * FROM basicinfo_units WHERE DetectionUnit_Code = @unit";
                DataTable unitRows = Select(cn, units + " ORDER BY DetectionUnit_Code", "@unit", unitCode ?? "");

                Execute(cn, "DELETE FROM FLDQJC_Statistics_CityDetailed");
                for (int u = 0; u < unitRows.Rows.Count; u++)
                {
                    DataRow unit = unitRows.Rows[u];
                    Execute(cn, "UPDATE FLDQJC_Statistics_CityDetailed_State SET Current_Number = @n", "@n", (u + 1).ToString(CultureInfo.InvariantCulture));
                    object[] a = { "@unit", Convert.ToString(unit["DetectionUnit_Code"]), "@d1", d1, "@d2", d2, "@industry", industry };
                    const string sites = "SELECT DISTINCT SiteID FROM View_档案场所信息 WHERE DetectionUnit_Code = @unit";
                    const string tests = " FROM View_FLDQJC_IndustryGroup WHERE DetectionUnit_Code = @unit AND TestMark = 1 AND SiteIsClosing <> 'true' AND TestDate >= @d1 AND TestDate <= @d2";
                    const string closedIn = sites + " AND SiteClosingTime >= @d1 AND SiteIsClosing = 'true' AND SiteClosingTime <= @d2 AND DetectionCycle = '" + HalfYear + "'";

                    // Yearly sites (any cycle but half-yearly).
                    int yearShould = Select(cn, sites + " AND SiteIsClosing <> 'true' AND DetectionCycle <> '" + HalfYear + "'" + only, a).Rows.Count;
                    int yearClosed = Select(cn, sites + " AND SiteIsClosing = 'true' AND DetectionCycle <> '" + HalfYear + "'" + only, a).Rows.Count;
                    int yearTested = Select(cn, "SELECT DISTINCT SiteID" + tests + " AND DetectionCycle <> '" + HalfYear + "'" + only, a).Rows.Count;
                    int yearQualified = Select(cn, "SELECT DISTINCT SiteID" + tests + " AND TestResult = '" + Qualified + "' AND DetectionCycle <> '" + HalfYear + "'" + only, a).Rows.Count;
                    long yearHidden = Sum(Select(cn, "SELECT DangerNotice" + tests + " AND DetectionCycle <> '" + HalfYear + "'" + only, a));
                    long yearRecheck = Sum(Select(cn, "SELECT FJ_number" + tests + " AND DetectionCycle <> '" + HalfYear + "'" + only, a));

                    // Half-yearly sites: the first inspection of a site in the period and the second one.
                    int halfShould = Select(cn, sites + " AND SiteIsClosing <> 'true' AND DetectionCycle = '" + HalfYear + "'" + only, a).Rows.Count;
                    int halfClosed = Select(cn, sites + " AND SiteIsClosing = 'true' AND DetectionCycle = '" + HalfYear + "'" + only, a).Rows.Count;
                    int firstTested = Select(cn, "SELECT DISTINCT SiteID" + tests + " AND DetectionCycle = '" + HalfYear + "'" + only, a).Rows.Count;
                    int secondTested = Select(cn, "SELECT SiteID" + tests + " AND DetectionCycle = '" + HalfYear + "'" + only + " GROUP BY SiteID HAVING COUNT(SiteID) > 1", a).Rows.Count;
                    DataTable half = Select(cn, "SELECT SiteID, DangerNotice, FJ_number, TestResult" + tests + " AND DetectionCycle = '" + HalfYear + "'" + only + " ORDER BY SiteID, TestDate", a);
                    long firstQualified = 0, firstHidden = 0, firstRecheck = 0, secondQualified = 0, secondHidden = 0, secondRecheck = 0;
                    for (int i = 0; i < half.Rows.Count; i++)
                    {
                        DataRow first = half.Rows[i];
                        if (i + 1 < half.Rows.Count && Equals(Convert.ToString(first["SiteID"]), Convert.ToString(half.Rows[i + 1]["SiteID"])))
                        {
                            DataRow second = half.Rows[++i];
                            secondHidden += Number(second["DangerNotice"]);
                            secondRecheck += Number(second["FJ_number"]);
                            if (Convert.ToString(second["TestResult"]) == Qualified) secondQualified++;
                        }
                        firstHidden += Number(first["DangerNotice"]);
                        firstRecheck += Number(first["FJ_number"]);
                        if (Convert.ToString(first["TestResult"]) == Qualified) firstQualified++;
                    }

                    // Half-yearly sites closed in the period by state, and those filed in it.
                    int closed4 = Select(cn, closedIn + " AND State = 4" + only, a).Rows.Count;
                    int closed3 = Select(cn, closedIn + " AND State = 3" + only, a).Rows.Count;
                    int filed = Select(cn, sites + " AND CreateTime >= @d1 AND CreateTime <= @d2 AND DetectionCycle = '" + HalfYear + "' AND State = 1" + only, a).Rows.Count;
                    int closed2 = Select(cn, closedIn + " AND State = 2" + only, a).Rows.Count;

                    Execute(cn, "INSERT INTO FLDQJC_Statistics_CityDetailed (ID, CreateTime, Number, DetectionUnit_Code, City_Code, County_Code, City, DetectionUnit, IndustryType, Industry_Type, FindDate, " +
                        "YearShouldDetection, YearCloseDown, YearDetection, YearQualified, YearHidden, YearRecheck, SecondShouldDetection, SecondClose, FirstDetection, FirstQualified, FirstHidden, FirstRecheck, " +
                        "SecondDetection, SecondQualified, SecondHidden, SecondRecheck, Z1, Z2, Z3, Z4) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9, @p10, @p11, @p12, @p13, @p14, @p15, @p16, @p17, @p18, " +
                        "@p19, @p20, @p21, @p22, @p23, @p24, @p25, @p26, @p27, @p28, @p29, @p30)",
                        "@p0", Guid.NewGuid().ToString(), "@p1", DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture),
                        "@p2", Text(unit, "DetectionUnit_Number"), "@p3", Text(unit, "DetectionUnit_Code"), "@p4", Text(unit, "City_Code"), "@p5", Text(unit, "County_Code"),
                        "@p6", Text(unit, "City").Trim(), "@p7", Text(unit, "DetectionUnit"), "@p8", industry, "@p9", "暂无", "@p10", "遗留字段",
                        "@p11", S(yearShould), "@p12", S(yearClosed), "@p13", S(yearTested), "@p14", S(yearQualified), "@p15", S(yearHidden), "@p16", S(yearRecheck),
                        "@p17", S(halfShould), "@p18", S(halfClosed), "@p19", S(firstTested), "@p20", S(firstQualified), "@p21", S(firstHidden), "@p22", S(firstRecheck),
                        "@p23", S(secondTested), "@p24", S(secondQualified), "@p25", S(secondHidden), "@p26", S(secondRecheck),
                        "@p27", S(closed4), "@p28", S(closed3), "@p29", S(filed), "@p30", S(closed2));
                }
                Execute(cn, "UPDATE FLDQJC_Statistics_CityDetailed_State SET Cal_State = '0', Get_Already = '1', Current_Number = @n", "@n", unitRows.Rows.Count.ToString(CultureInfo.InvariantCulture));

                var ds = new DataSet();
                ds.Tables.Add(Select(cn, "SELECT * FROM FLDQJC_Statistics_CityDetailed ORDER BY DetectionUnit_Code"));
                ds.AcceptChanges();
                return ds;
            }
        }

        // Start_Time and End_Time are written as yyyyMMdd; the test dates are compared as yyyy-MM-dd.
        static string Day(object value)
        {
            string s = Convert.ToString(value).Trim();
            return s.Length == 8 ? s.Substring(0, 4) + "-" + s.Substring(4, 2) + "-" + s.Substring(6, 2) : s;
        }

        static string S(long n) { return n.ToString(CultureInfo.InvariantCulture); }

        static string Text(DataRow row, string column)
        {
            return row.Table.Columns.Contains(column) ? Convert.ToString(row[column]) : "";
        }

        static long Number(object value)
        {
            string s = Convert.ToString(value).Trim();
            return s == "" ? 0 : Convert.ToInt64(Convert.ToDecimal(s, CultureInfo.InvariantCulture));
        }

        static long Sum(DataTable t)
        {
            long sum = 0;
            foreach (DataRow r in t.Rows) sum += Number(r[0]);
            return sum;
        }

        static SqlCommand Command(SqlConnection cn, string sql, object[] args)
        {
            var cmd = new SqlCommand(sql, cn) { CommandTimeout = 300 };
            for (int i = 0; i + 1 < args.Length; i += 2)
                if (sql.IndexOf((string)args[i], StringComparison.OrdinalIgnoreCase) >= 0)
                    cmd.Parameters.AddWithValue((string)args[i], args[i + 1] ?? DBNull.Value);
            return cmd;
        }

        static DataTable Select(SqlConnection cn, string sql, params object[] args)
        {
            using (SqlCommand cmd = Command(cn, sql, args))
            using (SqlDataReader reader = cmd.ExecuteReader())
                return ReadTable(reader, "Table");
        }

        static void Execute(SqlConnection cn, string sql, params object[] args)
        {
            using (SqlCommand cmd = Command(cn, sql, args))
                cmd.ExecuteNonQuery();
        }
    }
}
