using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;
using System.Globalization;
using System.Linq;
using Xunit;

namespace NortaVio.Tests
{
    public class DbHelperTests : IClassFixture<SqlServerStandIn>
    {
        static readonly TimeZoneInfo UtcPlusOne = TimeZoneInfo.CreateCustomTimeZone("UTC+1", TimeSpan.FromHours(1), "UTC+1", "UTC+1");

        readonly SqlServerStandIn db;
        readonly List<string> messages = new List<string>();

        public DbHelperTests(SqlServerStandIn db)
        {
            this.db = db;
        }

        DbHelper NewHelper(SqlConnectionStringBuilder builder)
        {
            var helper = new DbHelper(builder);
            helper.NewMessage += messages.Add;
            return helper;
        }

        /// <summary>A device with data upload allowed, attached to a location.</summary>
        void SeedAttachedDevice(string serial, int location)
        {
            db.Execute("INSERT INTO DeviceTypes (DeviceTypeIdentifier, DeviceTypeDescription, IsDefault) VALUES (@Type, @Type, 0);" +
                       "INSERT INTO Devices (Name, Identification, Type, SerialNo, DataUploadAllowed) VALUES (@Serial, @Serial, scope_identity(), @Serial, 1);" +
                       "INSERT INTO LocationDevices (LocationId, DeviceId) VALUES (@Location, scope_identity())",
                       new SqlParameter("@Type", "T-" + serial), new SqlParameter("@Serial", serial), new SqlParameter("@Location", location));
        }

        static ImportSetting Settings(string serial, TimeZoneInfo timeZone)
        {
            var settings = new ImportSetting();
            settings.DeviceSerialNumber = serial;
            settings.DeviceType = "T-" + serial;
            settings.DeviceTimeZone = timeZone;
            settings.RecorderStorageInterval = 15 * 60;
            return settings;
        }

        /// <summary>A recorder part as the program exports it: T_Stamp, then one column a parameter, captioned ident and unit.</summary>
        static DataTable RecorderData()
        {
            var table = new DataTable();
            table.Columns.Add(new DataColumn("T_Stamp", typeof(DateTime)) { Caption = "Time" });
            table.Columns.Add(new DataColumn("U1", typeof(double)) { Caption = "U1avg\nV" });
            table.Columns.Add(new DataColumn("I1", typeof(double)) { Caption = "I1avg\nA" });
            table.Rows.Add(new DateTime(2024, 3, 1, 10, 0, 0), 230.5, 1.25);
            table.Rows.Add(new DateTime(2024, 3, 1, 10, 15, 0), 231.0, 1.5);
            return table;
        }

        /// <summary>An alarm part as the program exports it: one ended alarm, a row with no alarm number that the import skips, then the same alarm still on.</summary>
        static DataTable AlarmData()
        {
            var table = new DataTable("AlarmData");
            table.Columns.Add("Start", typeof(DateTime));
            table.Columns.Add("End", typeof(DateTime));
            table.Columns.Add("Alarm", typeof(byte));
            table.Columns.Add("EndStatus", typeof(bool));
            table.Rows.Add(new DateTime(2024, 3, 1, 10, 0, 0), new DateTime(2024, 3, 1, 10, 5, 0), (byte)1, true);
            table.Rows.Add(new DateTime(2024, 3, 1, 10, 30, 0), DBNull.Value, DBNull.Value, DBNull.Value);
            table.Rows.Add(new DateTime(2024, 3, 1, 11, 0, 0), DBNull.Value, (byte)1, false);
            return table;
        }

        static ImportSetting WithAlarmSettings(ImportSetting settings)
        {
            settings.AlarmSettings = new Dictionary<byte, AlarmSetting>();
            settings.AlarmSettings.Add(1, new AlarmSetting { AlarmIdent = "U1avg", AlarmUnit = "V", Condition = 1, ThermalFunction = 0, Limit = 240 });
            return settings;
        }

        [Fact]
        public void TestDbConnect_ReportsConnectedAndServerDown()
        {
            Assert.True(NewHelper(db.Builder()).TestDbConnect());
            Assert.Contains("Successfully connected to database.", messages);

            var down = SqlServerStandIn.Builder(SqlServerStandIn.FreePort());
            down.ConnectTimeout = 3;
            Assert.False(NewHelper(down).TestDbConnect());
            Assert.StartsWith("Error connecting to database:", messages.Last());
        }

        [Fact]
        public void ImportMeasurementRecorder_LeavesResultsInUtc()
        {
            SeedAttachedDevice("SN-M1", 7);

            Assert.Equal(0, NewHelper(db.Builder()).ImportMeasurementRecorder(Settings("SN-M1", UtcPlusOne), RecorderData()));

            DataTable results = db.Query("SELECT I.Name AS Ident, U.Name AS Unit, PR.Tint, R.Timestamp, R.Value FROM Results AS R " +
                                         "JOIN PointResults AS PR ON PR.Id = R.Id JOIN ResultTypes AS RT ON RT.Id = PR.ResultTypeId " +
                                         "JOIN Idents AS I ON I.Id = RT.IdentId JOIN Units AS U ON U.Id = RT.UnitId " +
                                         "WHERE PR.LocationId = @Location ORDER BY I.Name, R.Timestamp", new SqlParameter("@Location", 7));
            Assert.Equal(new[] { "I1avg A 09:00 1.25", "I1avg A 09:15 1.5", "U1avg V 09:00 230.5", "U1avg V 09:15 231" },
                         results.AsEnumerable().Select(r => string.Format(CultureInfo.InvariantCulture, "{0} {1} {2:HH:mm} {3}", r["Ident"], r["Unit"], r["Timestamp"], r["Value"])));
            Assert.All(results.AsEnumerable(), r => Assert.Equal(900f, r["Tint"]));
            Assert.Contains("INSERT 4 rows.", messages);

            DataTable last = db.Query("SELECT LR.Timestamp, LR.Value FROM LastResults AS LR JOIN PointResults AS PR ON PR.Id = LR.Id " +
                                      "WHERE PR.LocationId = @Location ORDER BY LR.Value", new SqlParameter("@Location", 7));
            Assert.Equal(new[] { "09:15 1.5", "09:15 231" }, last.AsEnumerable().Select(r => string.Format(CultureInfo.InvariantCulture, "{0:HH:mm} {1}", r["Timestamp"], r["Value"])));
        }

        [Fact]
        public void ImportAlarmRecorder_LeavesStartAndEndRowsAndLastAlarm()
        {
            SeedAttachedDevice("SN-A1", 8);

            Assert.Equal(0, NewHelper(db.Builder()).ImportAlarmRecorder(WithAlarmSettings(Settings("SN-A1", UtcPlusOne)), AlarmData()));

            DataTable alarms = db.Query("SELECT A.LocationId, A.Timestamp, A.Status, A.Duration, A.ConditionValue, A.Num, A.Condition FROM Alarms AS A " +
                                        "JOIN Devices AS D ON D.Id = A.DeviceId WHERE D.Identification = @Serial ORDER BY A.Timestamp", new SqlParameter("@Serial", "SN-A1"));
            Assert.Equal(new[] { "8 09:00 1  240 1 1", "8 09:05 0 300 240 1 1", "8 10:00 1  240 1 1" },
                         alarms.AsEnumerable().Select(r => string.Format(CultureInfo.InvariantCulture, "{0} {1:HH:mm} {2} {3} {4} {5} {6}", r["LocationId"], r["Timestamp"], r["Status"], r["Duration"], r["ConditionValue"], r["Num"], r["Condition"])));
            Assert.Contains("INSERT 3 rows.", messages);

            DataTable last = db.Query("SELECT A.Timestamp, A.Status FROM LastAlarms AS A JOIN Devices AS D ON D.Id = A.DeviceId WHERE D.Identification = @Serial",
                                      new SqlParameter("@Serial", "SN-A1"));
            Assert.Equal(new[] { "10:00 1" }, last.AsEnumerable().Select(r => string.Format(CultureInfo.InvariantCulture, "{0:HH:mm} {1}", r["Timestamp"], r["Status"])));
        }

        [Fact]
        public void Import_DeviceNotAttachedToLocation_Returns2()
        {
            var helper = NewHelper(db.Builder());

            Assert.Equal(2, helper.ImportMeasurementRecorder(Settings("SN-NEW", UtcPlusOne), RecorderData()));
            Assert.Contains("Please attach device to location and enable data upload.", messages);
            Assert.Equal(1, db.Query("SELECT Id FROM Devices WHERE Identification = @Serial", new SqlParameter("@Serial", "SN-NEW")).Rows.Count);
            Assert.Equal(2, helper.ImportAlarmRecorder(WithAlarmSettings(Settings("SN-NEW", UtcPlusOne)), AlarmData()));
        }

        [Fact]
        public void Import_NoTimeZone_Returns4()
        {
            var helper = NewHelper(db.Builder());

            Assert.Equal(4, helper.ImportMeasurementRecorder(Settings("SN-M1", null), RecorderData()));
            Assert.Equal(4, helper.ImportAlarmRecorder(WithAlarmSettings(Settings("SN-A1", null)), AlarmData()));
            Assert.Equal("Timezone not defined.", messages.Last());
        }
    }
}
