/*
 * Imports recorder measurement and alarm tables into a SQL Server database and reports progress
 * through events instead of exceptions. A caller builds the helper with a connection string
 * builder, then calls ImportMeasurementRecorder or ImportAlarmRecorder with import settings and a
 * DataTable. Each import validates its input, resolves the device and its active upload location,
 * reshapes the rows into a staging table, bulk copies that table into an import table that a
 * stored procedure empties first, and then runs a merge stored procedure. Lookups for devices,
 * device types, idents, units, result types and point results insert a row when they find none, so
 * repeated imports reuse the same ids. Each database step opens its own short-lived connection
 * from the shared connection string.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;
using System.Diagnostics;
using System.Linq;
using System.Text.RegularExpressions;

namespace NortaVio
{
    /// <summary>
    /// Holds only the connection string builder and two events; no connection stays open between
    /// calls, so every method builds and disposes its own SqlConnection.
    /// </summary>
    public class DbHelper
    {
        /// <summary>
        /// Read for its ConnectionString each time a connection is opened; the caller's builder
        /// object is stored by reference, so changes the caller makes to it later affect later
        /// calls.
        /// </summary>
        readonly SqlConnectionStringBuilder connStr;

        /// <summary>
        /// Receives every status and error text from this class; InfoMessage raises it only when a
        /// handler is attached, so without subscribers all diagnostics are dropped.
        /// </summary>
        public event InfoMessageHandler NewMessage;
        /// <summary>
        /// Attached to each SqlBulkCopy's SqlRowsCopied event, so subscribers get progress every
        /// notifyAfter rows (5000 from both import methods) while a bulk insert runs.
        /// </summary>
        public event SqlRowsCopiedEventHandler DbRowsInserted;

        /// <summary>
        /// Values written as the Status of alarm rows: AlarmOn and AlarmOff for ordinary alarm
        /// numbers, AlarmPowerFail and AlarmPowerOn for alarm number 255, which the code treats as
        /// the power alarm.
        /// </summary>
        private enum AlarmValueStatus : byte
        {
            AlarmOff = 0,
            AlarmOn = 1,
            AlarmPowerFail = 2,
            AlarmPowerOn = 3,
            AlarmUnknown = 99
        }

        /// <summary>
        /// Only stores the builder; no connection is attempted until TestDbConnect or an import
        /// runs.
        /// </summary>
        public DbHelper(SqlConnectionStringBuilder ConnectionString)
        {
            connStr = ConnectionString;
        }

        /// <summary>
        /// Single funnel for all diagnostics; the null check keeps a helper with no subscribers
        /// from throwing NullReferenceException when it reports.
        /// </summary>
        void InfoMessage(string message)
        {
            if (this.NewMessage != null)
            {
                NewMessage(message);
            }
        }

        /// <summary>
        /// Opens and closes a throwaway connection to check that the server is reachable; it
        /// returns false and reports the exception message instead of throwing.
        /// </summary>
        public bool TestDbConnect()
        {
            using (SqlConnection conn = new SqlConnection(this.connStr.ConnectionString))
            {
                try
                {
                    conn.Open();
                    InfoMessage("Successfully connected to database.");
                    return true;
                }
                catch (Exception ex)
                {
                    InfoMessage(string.Format("Error connecting to database: {0}.", ex.Message));
                    return false;
                }
                finally
                {
                    if (conn != null)
                    {
                        conn.Close();
                    }
                }
            }
        }

        /// <summary>
        /// Same reachability check as TestDbConnect, used as the gate at the start of both imports;
        /// the connection is disposed when the using block ends, so every later step opens its own.
        /// </summary>
        private bool DbConnect()
        {
            using (SqlConnection conn = new SqlConnection(this.connStr.ConnectionString))
            {
                try
                {
                    conn.Open();
                    InfoMessage("Successfully connected to database.");
                    return true;
                }
                catch (Exception ex)
                {
                    InfoMessage(string.Format("Error connecting to database: {0}.", ex.Message));
                    return false;
                }
            }
        }

        /// <summary>
        /// Returns a status byte, checked in this order: empty table gives 3, missing time zone 4,
        /// connection failure 1, device lookup or creation failure 3, no active upload location 2,
        /// then transform, bulk insert or merge failure 3; 0 comes only after the merge succeeds.
        /// Exceptions thrown by any step inside the try are caught, reported and returned as 3.
        /// </summary>
        public byte ImportMeasurementRecorder(ImportSetting importSettings, DataTable miqendata)
        {
            if (miqendata.Rows.Count > 0)
            {
                // The time zone is required because every timestamp is converted from device local
                // time to UTC during the transform.
                if (importSettings.DeviceTimeZone != null)
                {
                    if (this.DbConnect())
                    {
                        // get device id by serial number
                        try
                        {
                            // GetDeviceId creates the device when its serial number is unknown, so
                            // null here means that both the lookup and the creation failed.
                            int? devId = GetDeviceId(importSettings.DeviceSerialNumber, importSettings.DeviceType);
                            if (devId != null)
                            {
                                InfoMessage(string.Format("Device {0} found, Id {1}.", importSettings.DeviceSerialNumber, devId));

                                // Only a device with an open location link (ValidTo NULL) and
                                // DataUploadAllowed set yields an id; otherwise the import stops
                                // with 2 before any data is written.
                                int? locId = GetUploadLocationId(devId.Value);
                                if (locId != null)
                                {
                                    InfoMessage(string.Format("Device attached to location {0}, ready to upload.", locId));

                                    // Builds one output row per source row and mapped measurement
                                    // column; as a side effect it also upserts LastResults for
                                    // each mapped column, which happens before the bulk insert and
                                    // merge below.
                                    DataTable resultsData = TransformMeasurementData(locId.Value, importSettings, miqendata);
                                    int tableRows = resultsData.Rows.Count;

                                    // An empty result means that no column could be mapped to a
                                    // point result, so nothing is staged and 3 is returned.
                                    if (tableRows > 0)
                                    {
                                        // Staging goes through ResultsImport: BulkInsertInDb
                                        // empties it through its truncate procedure and copies the
                                        // rows in, and MergeResults runs only after that copy
                                        // returned true, so a failed truncate or copy returns 3
                                        // without running the merge.
                                        InfoMessage(string.Format("Ready to insert {0} measurements.", tableRows));

                                        // bulk insert data
                                        if (this.BulkInsertInDb("ResultsImport", resultsData, 5000))
                                        {
                                            // merge tables
                                            if (MergeImportTable("MergeResults"))
                                            {
                                                return 0; // Success
                                            }
                                            return 3; // Merge failed
                                        }
                                        return 3; // Bulk insert failed

                                    }
                                    InfoMessage("Data transform error.");
                                    return 3; // Result Transform Failed
                                }
                                InfoMessage("Please attach device to location and enable data upload.");
                                return 2; // Device not attached to location
                            }
                            return 3; // Device not created
                        }
                        catch (Exception ex)
                        {
                            InfoMessage(ex.Message + ex.InnerException);
                            return 3;
                        }
                    }
                    // Reached when DbConnect failed; DbConnect already reported the exception
                    // text, and this adds the summary message.
                    InfoMessage("Error connecting to database."); // Connection error
                    return 1;
                }
                InfoMessage("Timezone not defined.");
                return 4; // No timezone defined
            }
            // An empty table is rejected with 3 before any database access.
            InfoMessage("Empty import.");
            return 3; // No data
        }

        /// <summary>
        /// Follows the same status scheme and step order as ImportMeasurementRecorder, with one
        /// step before and one after: alarm settings are resolved to result types first, and after
        /// a successful merge the last source row for each alarm number is upserted into
        /// LastAlarms.
        /// </summary>
        public byte ImportAlarmRecorder(ImportSetting importSettings, DataTable alarmData)
        {
            if (alarmData.Rows.Count > 0)
            {
                if (importSettings.DeviceTimeZone != null)
                {
                    if (this.DbConnect())
                    {
                        // get device id by serial number
                        try
                        {
                            int? devId = GetDeviceId(importSettings.DeviceSerialNumber, importSettings.DeviceType);
                            if (devId != null)
                            {
                                InfoMessage(string.Format("Device {0} found, Id {1}.", importSettings.DeviceSerialNumber, devId));

                                int? locId = GetUploadLocationId(devId.Value);
                                if (locId != null)
                                {
                                    InfoMessage(string.Format("Device attached to location {0}, ready to upload.", locId));

                                    // Settings whose ident, unit or result type can't be resolved
                                    // are left out of the returned dictionary, which the count
                                    // comparison below detects.
                                    var locAlarmSettings = TransformAlarmSettings(devId.Value, locId.Value, importSettings.AlarmSettings);

                                    // The import goes on only if every configured setting
                                    // resolved. Example: 4 settings with 3 resolved compares 3
                                    // with 4, so the settings transform error is reported and 3 is
                                    // returned before anything is staged.
                                    if (locAlarmSettings.Count == importSettings.AlarmSettings.Count)
                                    {
                                        // Produces start and end rows from the source rows; rows
                                        // whose alarm number has no setting or whose EndStatus is
                                        // null are skipped with a message.
                                        DataTable alarmsTable = TransformAlarmData(locAlarmSettings, alarmData, importSettings.DeviceTimeZone);

                                        int tableRows = alarmsTable.Rows.Count;

                                        if (tableRows > 0)
                                        {
                                            // The logged count divides rows by two, which matches
                                            // the case where every alarm contributed both a start
                                            // and an end row; for example 10 rows are reported as
                                            // 5 alarms.
                                            InfoMessage(string.Format("Ready to insert {0} alarms.", tableRows / 2));

                                            // bulk insert data
                                            if (BulkInsertInDb("AlarmsImport", alarmsTable, 5000))
                                            {
                                                // merge tables
                                                if (MergeImportTable("MergeAlarms"))
                                                {
                                                    // transform and insert LastAlarms
                                                    var lastAlarms = this.TransformLastAlarmsData(locAlarmSettings, alarmData);
                                                    // LastAlarms is written only after the merge
                                                    // succeeded. Failed inserts inside InsertLastAlarms
                                                    // are caught and reported per alarm, so they leave
                                                    // the return value at 0; an exception thrown while
                                                    // building a command still reaches the catch below
                                                    // and gives 3.
                                                    if (lastAlarms.Count > 0)
                                                    {
                                                        this.InsertLastAlarms(lastAlarms, importSettings.DeviceTimeZone);
                                                    }

                                                    return 0; // Success
                                                }
                                                return 3; // Merge failed
                                            }
                                            return 3; // Bulk insert failed
                                        }
                                        InfoMessage("Data transform error.");
                                        return 3; // Alarm Transform Failed
                                    }
                                    InfoMessage("Alarm settings tranform error.");
                                    return 3; // Alarm settings Transform Failed
                                }
                                InfoMessage("Please attach device to location and enable data upload.");
                                return 2; // Device not attached to location
                            }
                            InfoMessage("Device can't be found.");
                            return 3; // Device not created
                        }
                        catch (Exception ex)
                        {
                            InfoMessage(ex.Message + ex.InnerException);
                            return 3;
                        }
                    }
                    InfoMessage("Error connecting to database."); // Connection error
                    return 1;
                }
                InfoMessage("Timezone not defined.");
                return 4; // No timezone defined
            }
            InfoMessage("Empty import.");
            return 3; // No data
        }

        #region Device handling

        /// <summary>
        /// Looks the device up by Identification; devType is used only when the device has to be
        /// created. Any exception is reported and gives null.
        /// </summary>
        private int? GetDeviceId(string serialNo, string devType)
        {
            using (SqlConnection conn = new SqlConnection(this.connStr.ConnectionString))
            {

                // Only Identification is compared, so the same serial number reported with another
                // device type resolves to the existing device.
                SqlCommand cmd = new SqlCommand("SELECT Id FROM Devices WHERE Identification = @SerialNumber", conn);
                cmd.Parameters.Add(new SqlParameter("@SerialNumber", serialNo));

                try
                {
                    conn.Open();
                    // ExecuteScalar returns null when no row matches, which the cast turns into a
                    // null int? and which triggers creation while this connection is still open; a
                    // DBNull Id would make the cast throw and end in the catch.
                    int? result = (int?)cmd.ExecuteScalar();
                    if (result == null)
                    {
                        InfoMessage("No device found. Creating new.");
                        result = CreateNewDevice(serialNo, devType);
                    }
                    return result;
                }
                catch (Exception ex)
                {
                    InfoMessage(ex.Message);
                    return null;
                }
            }
        }

        /// <summary>
        /// Resolves or creates the device type first, then inserts the device with the serial
        /// number in Name, Identification and SerialNo. A missing device type returns null without
        /// inserting.
        /// </summary>
        private int? CreateNewDevice(string identification, string dtype)
        {
            int? deviceTypeId = GetDeviceTypeId(dtype);

            if (deviceTypeId != null)
            {
                using (SqlConnection conn = new SqlConnection(this.connStr.ConnectionString))
                {
                    // scope_identity is read in the same batch, so the returned Id is the identity
                    // generated by this INSERT in this scope rather than one produced by a trigger
                    // or another session.
                    string insertDevSql = "INSERT INTO Devices (Name, Identification, Type, SerialNo) VALUES (@Name, @Ident, @Type, @Serial);" +
                                      "SELECT CAST(scope_identity() AS int)";

                    SqlCommand cmd = new SqlCommand(insertDevSql, conn);
                    cmd.Parameters.AddWithValue("@Name", identification);
                    cmd.Parameters.AddWithValue("@Ident", identification);
                    cmd.Parameters.AddWithValue("@Serial", identification);

                    cmd.Parameters.Add("@Type", SqlDbType.Int);
                    cmd.Parameters["@Type"].Value = deviceTypeId;

                    try
                    {
                        conn.Open();
                        int? result = (int?)cmd.ExecuteScalar();

                        InfoMessage(string.Format("New device {0}, Id {1} created!", identification, result));

                        return result;
                    }
                    catch (Exception ex)
                    {
                        InfoMessage(string.Format("Error creating device: {0}.", ex.Message));
                        return null;
                    }
                }
            }
            InfoMessage("Error creating new device. Device type not found.");
            return null;
        }

        /// <summary>
        /// Find-or-create on DeviceTypeIdentifier; a new type is inserted by InsertDeviceType with
        /// the identifier as its description and IsDefault false.
        /// </summary>
        private int? GetDeviceTypeId(string devtype)
        {
            using (SqlConnection conn = new SqlConnection(this.connStr.ConnectionString))
            {

                SqlCommand cmd = new SqlCommand("SELECT DeviceTypeId FROM DeviceTypes WHERE DeviceTypeIdentifier = @Type", conn);
                cmd.Parameters.Add(new SqlParameter("@Type", devtype));

                try
                {
                    conn.Open();
                    int? result = (int?)cmd.ExecuteScalar();
                    if (result == null)
                    {
                        result = InsertDeviceType(devtype);
                    }
                    return result;
                }
                catch (Exception ex)
                {
                    InfoMessage(ex.Message);
                    return null;
                }
            }
        }

        /// <summary>
        /// Returns the new DeviceTypeId from scope_identity, or null when the insert throws.
        /// </summary>
        private int? InsertDeviceType(string devtype)
        {
            using (SqlConnection conn = new SqlConnection(this.connStr.ConnectionString))
            {
                string insertDevTypeSql = "INSERT INTO DeviceTypes (DeviceTypeIdentifier, DeviceTypeDescription, IsDefault) VALUES (@Identifier, @Description, @Default);" +
                                          "SELECT CAST(scope_identity() AS int)";

                SqlCommand cmd = new SqlCommand(insertDevTypeSql, conn);
                cmd.Parameters.AddWithValue("@Identifier", devtype);
                cmd.Parameters.AddWithValue("@Description", devtype);

                cmd.Parameters.Add(new SqlParameter("@Default", SqlDbType.Bit));
                cmd.Parameters["@Default"].Value = false;

                try
                {
                    conn.Open();
                    return (int?)cmd.ExecuteScalar();
                }
                catch (Exception ex)
                {
                    InfoMessage(string.Format("Error inserting device type: {0}", ex.InnerException));
                    return null;
                }
            }
        }

        #endregion Device handling

        #region Location Device handling

        /// <summary>
        /// ExecuteScalar returns the first LocationId only, so when several open links exist the
        /// first row the server returns is used. Null comes back when the device has no link with
        /// ValidTo NULL or when its DataUploadAllowed is false.
        /// </summary>
        private int? GetUploadLocationId(int DeviceDbId)
        {
            using (SqlConnection conn = new SqlConnection(this.connStr.ConnectionString))
            {

                SqlCommand cmd = new SqlCommand("SELECT LocationId FROM LocationDevices AS LD JOIN Devices AS D ON D.Id = LD.DeviceId " +
                                                "WHERE LD.DeviceId = @DevId AND LD.ValidTo IS NULL AND D.DataUploadAllowed = @UploadAllowed", conn);
                cmd.Parameters.Add("@DevId", SqlDbType.Int);
                cmd.Parameters["@DevId"].Value = DeviceDbId;

                cmd.Parameters.Add("@UploadAllowed", SqlDbType.Bit);
                cmd.Parameters["@UploadAllowed"].Value = true;

                try
                {
                    conn.Open();
                    return (int?)cmd.ExecuteScalar();
                }
                catch (Exception ex)
                {
                    InfoMessage(ex.Message);
                    return null;
                }
            }
        }

        #endregion Location Device handling

        #region Import

        /// <summary>
        /// Empties the destination through TruncateImportTable first; if that fails nothing is
        /// copied and false is returned. No column mappings are set, so SqlBulkCopy maps columns by
        /// ordinal and the DataTable column order must match the import table.
        /// </summary>
        private bool BulkInsertInDb(string destinationTableName, DataTable miqendata, int notifyAfter)
        {
            if (this.TruncateImportTable(destinationTableName))
            {
                using (SqlConnection conn = new SqlConnection(this.connStr.ConnectionString))
                {
                    try
                    {
                        conn.Open();
                        using (SqlBulkCopy bulk = new SqlBulkCopy(conn))
                        {
                            bulk.DestinationTableName = destinationTableName;
                            // The event's current delegate is added to this copy object, so
                            // handlers subscribed to DbRowsInserted after this line don't see this
                            // copy's progress.
                            bulk.SqlRowsCopied += DbRowsInserted;
                            bulk.NotifyAfter = notifyAfter;
                            var watch = new Stopwatch();
                            watch.Start();

                            // BatchSize is left at its default, so the whole table is sent as one
                            // batch; an exception during the copy is reported and false is
                            // returned.
                            bulk.WriteToServer(miqendata);
                            watch.Stop();
                            InfoMessage(string.Format("Bulk inserted {0} records into database in {1}.", miqendata.Rows.Count, watch.Elapsed));

                            return true;
                        }
                    }
                    catch (Exception ex)
                    {
                        InfoMessage(string.Format("Error bulk inserting into database: {0}", ex.Message));
                        return false;
                    }
                }
            }
            return false;
        }

        /// <summary>
        /// Runs the named stored procedure without a command timeout (CommandTimeout 0) and reports
        /// every result row as its MergeAction and ActionCount.
        /// </summary>
        private bool MergeImportTable(string storedProcName)
        {
            using (SqlConnection conn = new SqlConnection(this.connStr.ConnectionString))
            {
                SqlCommand cmd = new SqlCommand(storedProcName, conn);
                cmd.CommandType = CommandType.StoredProcedure;
                cmd.CommandTimeout = 0;

                try
                {
                    var watch = new Stopwatch();
                    watch.Start();
                    conn.Open();
                    // The stopwatch stops as soon as ExecuteReader returns, so the logged time
                    // covers opening the connection and executing up to the first result, not
                    // reading the rows.
                    SqlDataReader reader = cmd.ExecuteReader();
                    watch.Stop();

                    // The procedure must return MergeAction and ActionCount columns; a result set
                    // without them throws inside this loop, and false is returned after the
                    // procedure has already executed.
                    while (reader.Read())
                    {
                        InfoMessage(reader["MergeAction"] + " " + reader["ActionCount"] + " rows.");
                    }
                    InfoMessage(string.Format("Finished merging import table in {0}.", watch.Elapsed));
                    return true;
                }
                catch (Exception ex)
                {
                    InfoMessage(string.Format("Error merging import: {0} {1}", ex.Message, ex.InnerException));
                    return false;
                }
            }
        }

        /// <summary>
        /// Calls a stored procedure whose name is Truncate followed by the table name; for example
        /// ResultsImport becomes TruncateResultsImport and AlarmsImport becomes
        /// TruncateAlarmsImport, so that procedure must exist for each import table.
        /// </summary>
        private bool TruncateImportTable(string tableName)
        {
            string sTruncateProcName = "Truncate" + tableName;
            using (SqlConnection conn = new SqlConnection(this.connStr.ConnectionString))
            {

                SqlCommand cmd = new SqlCommand(sTruncateProcName, conn);
                cmd.CommandType = CommandType.StoredProcedure;

                try
                {
                    conn.Open();
                    cmd.ExecuteNonQuery();
                    InfoMessage(string.Format("Successfully truncated table {0}.", tableName));
                    return true;
                }
                catch (Exception ex)
                {
                    InfoMessage(string.Format("Error truncating table {0}: {1} {2}", tableName, ex.Message, ex.InnerException));
                    return false;
                }
            }
        }

        /// <summary>
        /// Column 0 of the source holds the timestamps; every later column is a measurement whose
        /// caption holds the ident name and the unit name on separate lines. Each distinct caption
        /// is resolved to one point result for the location, and each source row gives one output
        /// row per column. Example: 3 rows with columns Time, A and B whose captions differ give 6
        /// output rows.
        /// </summary>
        private DataTable TransformMeasurementData(int locId, ImportSetting importSettings, DataTable miqenData)
        {
            DataView dv = new DataView(miqenData);
            string tsColumnName = miqenData.Columns[0].ColumnName;

            if (tsColumnName == null)
            {
                InfoMessage("Data transform error, can't find Timestamp column name.");
                return new DataTable();
            }

            // Columns Id, Timestamp, Value and Status must stay in this order, because the bulk
            // copy into ResultsImport maps by ordinal.
            DataTable resultsTable = new DataTable("ResultsTable");

            DataColumn idCol = new DataColumn("Id", System.Type.GetType("System.Int32"));
            resultsTable.Columns.Add(idCol);
            DataColumn timeCol = new DataColumn("Timestamp", System.Type.GetType("System.DateTime"));
            resultsTable.Columns.Add(timeCol);
            DataColumn valueCol = new DataColumn("Value", System.Type.GetType("System.Double"));
            resultsTable.Columns.Add(valueCol);
            DataColumn statusCol = new DataColumn("Status", System.Type.GetType("System.Int32"));
            resultsTable.Columns.Add(statusCol);

            // Skips the timestamp column and keeps the first column for each caption, so duplicate
            // captions are imported once. Example: ordinals 1, 2 and 3 captioned X, Y and X yield
            // ordinals 1 and 2.
            var measurementsColumnIndexes = miqenData.Columns.Cast<DataColumn>()
                                                    .Where(c => c.Ordinal > 0)
                                                    .GroupBy(c => c.Caption)
                                                    .Select(g => g.First().Ordinal);

            foreach (int measCol in measurementsColumnIndexes)
            {
                var col = miqenData.Columns[measCol];

                InfoMessage(String.Format("Column datatype: {0}", col.DataType.ToString()));
                InfoMessage(String.Format("Column {0} Name:{1} Caption:{2}", col.Ordinal, col.ColumnName, col.Caption));

                var captionLines = Regex.Split(col.Caption, "\n");

                // get Ident Id
                string identName = captionLines[0];
                InfoMessage(identName);

                // GetIdentId and GetUnitId insert unknown names, so a new caption adds rows to
                // Idents and Units even when a later step skips the column.
                int? identId = this.GetIdentId(identName);
                InfoMessage("IdentId: " + identId);

                // get Unit Id
                string unitName = captionLines[1];
                InfoMessage(unitName);

                int? unitId = this.GetUnitId(unitName);
                InfoMessage("UnitId: " + unitId);

                // A column whose ident, unit, result type or point result can't be resolved is
                // skipped with only the logged ids as a trace; the other columns still import.
                if (identId != null && unitId != null)
                {
                    // get result type id
                    int? resTypeId = this.GetResultTypeId(identId.Value, unitId.Value);
                    InfoMessage("RTId: " + resTypeId);

                    // Point results are keyed by location, result type and the recorder storage
                    // interval, so the same measurement recorded at another interval gets its own
                    // point result.
                    if (resTypeId != null)
                    {
                        // create speficied point result (optional insert)
                        int? pointResultId = this.GetPointResultId(locId, resTypeId.Value, importSettings.RecorderStorageInterval);

                        if (pointResultId != null)
                        {
                            InfoMessage("PRId: " + pointResultId);

                            // insert point result data
                            string[] columnNames = new string[] { tsColumnName, col.ColumnName };
                            // ToTable copies only the timestamp and this measurement column,
                            // keeping duplicate rows because distinct is false.
                            DataTable currentMeasColumn = dv.ToTable("CurrentColumnResults", false, columnNames);
                            var curColumnRecords = currentMeasColumn.AsEnumerable();

                            // The caller passes only tables with at least one row, so
                            // FirstOrDefault returns the row with the latest timestamp here;
                            // Field<DateTime> throws if a timestamp cell is DBNull.
                            DataRow lastResultRow = curColumnRecords.OrderByDescending(t => t.Field<DateTime>(tsColumnName)).FirstOrDefault();

                            // LastResults is upserted at once, before the bulk insert and merge,
                            // so it changes even when a later step of the same import fails.
                            // Field<Double> needs the column to hold Double values, as it doesn't
                            // convert other numeric types.
                            this.InsertLastResult(pointResultId.Value, TimeZoneInfo.ConvertTimeToUtc(lastResultRow.Field<DateTime>(tsColumnName), importSettings.DeviceTimeZone), lastResultRow.Field<Double>(col.ColumnName));

                            foreach (DataRow measurement in currentMeasColumn.Rows)
                            {
                                DataRow newRow = resultsTable.NewRow();
                                newRow["Id"] = pointResultId;
                                // ConvertTimeToUtc treats the recorded time as local time in the
                                // device zone; for example 12:00 in a UTC+1 zone becomes 11:00. A
                                // local time that doesn't exist in that zone, such as one inside a
                                // spring-forward gap, throws ArgumentException.
                                newRow["Timestamp"] = TimeZoneInfo.ConvertTimeToUtc(measurement.Field<DateTime>(tsColumnName), importSettings.DeviceTimeZone);
                                // The raw cell is copied, so a DBNull measurement stays null in
                                // the Value column.
                                newRow["Value"] = measurement[col.ColumnName];
                                newRow["Status"] = 0;
                                resultsTable.Rows.Add(newRow);
                            }
                        }
                    }
                }
            }

            return resultsTable;
        }

        /// <summary>
        /// Maps each configured alarm number to a LocationAlarmSetting that carries the device,
        /// location and result type ids; entries whose ident, unit or result type can't be resolved
        /// are left out of the result.
        /// </summary>
        private Dictionary<byte, LocationAlarmSetting> TransformAlarmSettings(int devId, int locId, Dictionary<byte, AlarmSetting> alarmSettings)
        {
            Dictionary<byte, LocationAlarmSetting> locAlarms = new Dictionary<byte, LocationAlarmSetting>();

            // make new dictionary with added IDs and temp objects
            foreach (var alarmSetting in alarmSettings)
            {
                // For key 255 the ident, unit, thermal function, condition and limit are
                // overwritten with fixed values whatever the caller supplied; the assignments
                // change the caller's own AlarmSetting objects.
                if (alarmSetting.Key == 255)
                {
                    alarmSetting.Value.AlarmIdent = "PowerOff";
                    alarmSetting.Value.AlarmUnit = "STAT_ALM";
                    alarmSetting.Value.ThermalFunction = 0;
                    alarmSetting.Value.Condition = 0;
                    alarmSetting.Value.Limit = 0;
                }

                int? identId = this.GetIdentId(alarmSetting.Value.AlarmIdent);
                InfoMessage("IdentId: " + identId);

                int? unitId = this.GetUnitId(alarmSetting.Value.AlarmUnit);
                InfoMessage("UnitId: " + unitId);

                if (identId != null && unitId != null)
                {
                    int? resTypeId = this.GetResultTypeId(identId.Value, unitId.Value);
                    InfoMessage("RTId: " + resTypeId);

                    if (resTypeId != null)
                    {
                        // The constructor copies the setting values; the ids and Num are set
                        // afterwards, and Num keeps the original key, including 255.
                        LocationAlarmSetting locSetting = new LocationAlarmSetting(alarmSetting.Value);
                        locSetting.DeviceId = devId;
                        locSetting.LocationId = locId;
                        locSetting.ResultTypeId = resTypeId.Value;
                        locSetting.Num = alarmSetting.Key;

                        // Keys come from a dictionary being enumerated, so Add never meets a
                        // duplicate key.
                        locAlarms.Add(alarmSetting.Key, locSetting);
                    }
                }
            }

            return locAlarms;
        }

        /// <summary>
        /// Each source alarm row yields zero, one or two output rows: an ended alarm gives a start
        /// row when Start is set plus an end row, and an active alarm gives one start row when
        /// Start is set. Id and IsPlanned are left null, and Duration is filled only on end rows.
        /// </summary>
        private DataTable TransformAlarmData(Dictionary<byte, LocationAlarmSetting> laSettings, DataTable miqenData, TimeZoneInfo timeZone)
        {
            DataTable alarmsTable = new DataTable("AlarmsTable");

            // Column order must match AlarmsImport, because the bulk copy maps by ordinal.
            DataColumn IdCol = new DataColumn("Id", System.Type.GetType("System.Int32"));
            alarmsTable.Columns.Add(IdCol);
            DataColumn deviceIdCol = new DataColumn("DeviceId", System.Type.GetType("System.Int32"));
            alarmsTable.Columns.Add(deviceIdCol);
            DataColumn locationIdCol = new DataColumn("LocationId", System.Type.GetType("System.Int32"));
            alarmsTable.Columns.Add(locationIdCol);
            DataColumn resultTypeIdCol = new DataColumn("ResultTypeId", System.Type.GetType("System.Int32"));
            alarmsTable.Columns.Add(resultTypeIdCol);
            DataColumn timestampCol = new DataColumn("Timestamp", System.Type.GetType("System.DateTime"));
            alarmsTable.Columns.Add(timestampCol);
            DataColumn valueCol = new DataColumn("Value", System.Type.GetType("System.Single"));
            alarmsTable.Columns.Add(valueCol);
            DataColumn conditionValueCol = new DataColumn("ConditionValue", System.Type.GetType("System.Single"));
            alarmsTable.Columns.Add(conditionValueCol);
            DataColumn TFunctionCol = new DataColumn("TFunction", System.Type.GetType("System.Int16"));
            alarmsTable.Columns.Add(TFunctionCol);
            DataColumn numCol = new DataColumn("Num", System.Type.GetType("System.Int16"));
            alarmsTable.Columns.Add(numCol);
            DataColumn statusCol = new DataColumn("Status", System.Type.GetType("System.Int16"));
            alarmsTable.Columns.Add(statusCol);
            DataColumn conditionCol = new DataColumn("Condition", System.Type.GetType("System.Int16"));
            alarmsTable.Columns.Add(conditionCol);
            DataColumn durationCol = new DataColumn("Duration", System.Type.GetType("System.Int64"));
            durationCol.AllowDBNull = true;
            alarmsTable.Columns.Add(durationCol);
            DataColumn isPlannedCol = new DataColumn("IsPlanned", System.Type.GetType("System.Boolean"));
            alarmsTable.Columns.Add(isPlannedCol);

            foreach (DataRow almRow in miqenData.Rows)
            {
                // Rows without an alarm number are skipped with a message.
                if (almRow["Alarm"] != DBNull.Value) // only valid alarms allowed
                {
                    // Field<byte> requires the Alarm column to be typed byte; any other numeric
                    // type throws InvalidCastException and ends the import with 3.
                    byte alarmNum = almRow.Field<byte>("Alarm");
                    // get the right setting
                    LocationAlarmSetting locSetting = laSettings.Where(al => al.Key == alarmNum)
                                                                .Select(al => al.Value)
                                                                .SingleOrDefault();
                    // The dictionary keys are unique, so SingleOrDefault gives the matching
                    // setting, or null when the alarm number wasn't configured or its setting
                    // didn't resolve.
                    if (locSetting != null)
                    {
                        // Without EndStatus the row can't be classed as a start or an end, so it
                        // is skipped.
                        if (almRow["EndStatus"] != DBNull.Value) // has EndStatus defined
                        {
                            // check if end alarm
                            bool isEnd = almRow.Field<bool>("EndStatus");
                            if (isEnd)
                            {
                                // An ended alarm without a Start value yields only the end row.
                                if (almRow["Start"] != DBNull.Value) // and has start value
                                {
                                    // insert start row
                                    DataRow dr = alarmsTable.NewRow();
                                    dr["DeviceId"] = locSetting.DeviceId;
                                    dr["LocationId"] = locSetting.LocationId;
                                    dr["ResultTypeId"] = locSetting.ResultTypeId;
                                    dr["Timestamp"] = TimeZoneInfo.ConvertTimeToUtc((DateTime)almRow["Start"], timeZone);
                                    dr["Value"] = 0;
                                    dr["ConditionValue"] = locSetting.Limit;
                                    dr["TFunction"] = locSetting.ThermalFunction;
                                    // Alarm 255 is stored as Num 0 with AlarmPowerFail status; any
                                    // other number keeps its value with AlarmOn. Example: alarm 3
                                    // gives Num 3 and AlarmOn, alarm 255 gives Num 0 and
                                    // AlarmPowerFail.
                                    dr["Num"] = alarmNum == 255 ? 0 : alarmNum;
                                    dr["Status"] = alarmNum == 255 ? AlarmValueStatus.AlarmPowerFail : AlarmValueStatus.AlarmOn;
                                    dr["Condition"] = locSetting.Condition;
                                    alarmsTable.Rows.Add(dr);
                                }
                                // insert end row
                                DataRow dr1 = alarmsTable.NewRow();
                                dr1["DeviceId"] = locSetting.DeviceId;
                                dr1["LocationId"] = locSetting.LocationId;
                                dr1["ResultTypeId"] = locSetting.ResultTypeId;
                                // The end timestamp falls back to Start when End is null; if both
                                // are null the cast of DBNull to DateTime throws and the import
                                // ends with 3.
                                dr1["Timestamp"] = almRow["End"] != DBNull.Value ? TimeZoneInfo.ConvertTimeToUtc((DateTime)almRow["End"], timeZone) : TimeZoneInfo.ConvertTimeToUtc((DateTime)almRow["Start"], timeZone);
                                dr1["Value"] = 0;
                                dr1["ConditionValue"] = locSetting.Limit;
                                dr1["TFunction"] = locSetting.ThermalFunction;
                                dr1["Num"] = alarmNum == 255 ? 0 : alarmNum;
                                dr1["Status"] = alarmNum == 255 ? AlarmValueStatus.AlarmPowerOn : AlarmValueStatus.AlarmOff;
                                dr1["Condition"] = locSetting.Condition;
                                // Duration is End minus Start in seconds after both are converted
                                // to UTC, so a daylight-saving change between them doesn't shift
                                // the result; for example Start 10:00:00 and End 10:05:30 give
                                // 330. The value is DBNull when either time is missing.
                                dr1["Duration"] = almRow["Start"] != DBNull.Value && almRow["End"] != DBNull.Value
                                                    ? (object)(TimeZoneInfo.ConvertTimeToUtc((DateTime)almRow["End"], timeZone) - TimeZoneInfo.ConvertTimeToUtc((DateTime)almRow["Start"], timeZone)).TotalSeconds
                                                    : DBNull.Value;
                                alarmsTable.Rows.Add(dr1);
                            }
                            else // start alarm
                            {
                                // An active alarm row without a Start value produces no row and no
                                // message.
                                if (almRow["Start"] != DBNull.Value) // and has start value
                                {
                                    // insert start row
                                    DataRow dr = alarmsTable.NewRow();
                                    dr["DeviceId"] = locSetting.DeviceId;
                                    dr["LocationId"] = locSetting.LocationId;
                                    dr["ResultTypeId"] = locSetting.ResultTypeId;
                                    dr["Timestamp"] = TimeZoneInfo.ConvertTimeToUtc((DateTime)almRow["Start"], timeZone);
                                    dr["Value"] = 0;
                                    dr["ConditionValue"] = locSetting.Limit;
                                    dr["TFunction"] = locSetting.ThermalFunction;
                                    dr["Num"] = alarmNum == 255 ? 0 : alarmNum;
                                    dr["Status"] = alarmNum == 255 ? AlarmValueStatus.AlarmPowerFail : AlarmValueStatus.AlarmOn;
                                    dr["Condition"] = locSetting.Condition;
                                    alarmsTable.Rows.Add(dr);
                                }
                            }
                        }
                        else
                        {
                            InfoMessage("Can't import alarm, EndStatus missing!");
                        }
                    }
                    else
                    {
                        InfoMessage("Alarm setting not found!");
                    }
                }
                else
                {
                    InfoMessage("Alarm setting missing!");
                }
            }

            return alarmsTable;
        }

        /// <summary>
        /// For each resolved setting, takes the last source row with that alarm number in table
        /// order, not by timestamp; settings without any row are left out. Field&lt;byte?&gt; lets
        /// rows whose Alarm is null be compared without throwing.
        /// </summary>
        private Dictionary<LocationAlarmSetting, DataRow> TransformLastAlarmsData(Dictionary<byte, LocationAlarmSetting> locAlarmSetting, DataTable miqenData)
        {
            Dictionary<LocationAlarmSetting, DataRow> lastAlarms = new Dictionary<LocationAlarmSetting, DataRow>();

            foreach (var askvp in locAlarmSetting)
            {
                DataRow newRow = miqenData.AsEnumerable()
                                          .Where(al => al.Field<byte?>("Alarm") == askvp.Key)
                                          .LastOrDefault();
                if (newRow != null)
                {
                    lastAlarms.Add(askvp.Value, newRow);
                }
            }
            return lastAlarms;
        }

        /// <summary>
        /// Find-or-create on Idents.Name; any exception gives null without a message, which makes
        /// the caller skip that column or alarm setting.
        /// </summary>
        private int? GetIdentId(string identName)
        {
            using (SqlConnection conn = new SqlConnection(this.connStr.ConnectionString))
            {

                SqlCommand cmd = new SqlCommand("SELECT Id FROM Idents WHERE Name = @Name", conn);
                cmd.Parameters.AddWithValue("@Name", identName);
                try
                {
                    conn.Open();
                    int? result = (int?)cmd.ExecuteScalar();
                    if (result != null)
                    {
                        return result;
                    }
                    result = InsertNewIdent(identName);
                    return result;
                }
                catch (Exception)
                {
                    return null;
                }
            }
        }

        /// <summary>
        /// Uses the name as the description too and returns the new Id from scope_identity, or null
        /// on any error.
        /// </summary>
        private int? InsertNewIdent(string identName)
        {
            using (SqlConnection conn = new SqlConnection(this.connStr.ConnectionString))
            {
                string query = "INSERT INTO Idents (Name, Description) VALUES (@Name, @Description);" +
                               "SELECT CAST(scope_identity() AS int)";

                SqlCommand cmd = new SqlCommand(query, conn);
                cmd.Parameters.AddWithValue("@Name", identName);
                cmd.Parameters.AddWithValue("@Description", identName);

                try
                {
                    conn.Open();
                    return (int?)cmd.ExecuteScalar();
                }
                catch (Exception)
                {
                    return null;
                }
            }
        }

        /// <summary>
        /// Same find-or-create pattern as GetIdentId, against Units.Name.
        /// </summary>
        private int? GetUnitId(string unitName)
        {
            using (SqlConnection conn = new SqlConnection(this.connStr.ConnectionString))
            {

                SqlCommand cmd = new SqlCommand("SELECT Id FROM Units WHERE Name = @Name", conn);
                cmd.Parameters.AddWithValue("@Name", unitName);
                try
                {
                    conn.Open();
                    int? result = (int?)cmd.ExecuteScalar();
                    if (result != null)
                    {
                        return result;
                    }
                    result = InsertNewUnit(unitName);
                    return result;
                }
                catch (Exception)
                {
                    return null;
                }
            }
        }

        /// <summary>
        /// Inserts the unit with its name as the description; returns the new Id or null on any
        /// error, without a message.
        /// </summary>
        private int? InsertNewUnit(string unitName)
        {
            using (SqlConnection conn = new SqlConnection(this.connStr.ConnectionString))
            {
                string query = "INSERT INTO Units (Name, Description) VALUES (@Name, @Description);" +
                               "SELECT CAST(scope_identity() AS int)";

                SqlCommand cmd = new SqlCommand(query, conn);
                cmd.Parameters.AddWithValue("@Name", unitName);
                cmd.Parameters.AddWithValue("@Description", unitName);

                try
                {
                    conn.Open();
                    return (int?)cmd.ExecuteScalar();
                }
                catch (Exception)
                {
                    return null;
                }
            }
        }

        /// <summary>
        /// Find-or-create on the IdentId and UnitId pair. An existing type is returned only if it
        /// already belongs to an ident group or can be added to the default group; a missing type
        /// is inserted and grouped by InsertNewResultType. Null therefore means the lookup, the
        /// insert or the grouping failed.
        /// </summary>
        private int? GetResultTypeId(int identId, int unitId)
        {
            using (SqlConnection conn = new SqlConnection(this.connStr.ConnectionString))
            {

                SqlCommand cmd = new SqlCommand("SELECT Id FROM ResultTypes WHERE IdentId = @IdentId AND UnitId = @UnitId", conn);

                cmd.Parameters.Add("@IdentId", SqlDbType.Int);
                cmd.Parameters["@IdentId"].Value = identId;

                cmd.Parameters.Add("@UnitId", SqlDbType.Int);
                cmd.Parameters["@UnitId"].Value = unitId;

                try
                {
                    conn.Open();
                    int? result = (int?)cmd.ExecuteScalar();
                    if (result != null)
                    {
                        // The || short-circuits, so the membership insert runs only when
                        // IsResultTypeInGroup finds no group row for the type.
                        if (this.IsResultTypeInGroup(result.Value) || this.AddResultTypeToDefaultGroup(result.Value))
                        {
                            return result;
                        }
                        return null;
                    }
                    result = InsertNewResultType(identId, unitId);

                    return result;
                }
                catch (Exception ex)
                {
                    InfoMessage(string.Format("Error getting ResultType: {0} {1}", ex.Message, ex.InnerException));
                    return null;
                }
            }
        }

        /// <summary>
        /// Inserts the type with ResultViewOperationId 0 and then adds it to the default group; if
        /// grouping fails null is returned, while the inserted ResultTypes row remains.
        /// </summary>
        private int? InsertNewResultType(int identId, int unitId)
        {
            using (SqlConnection conn = new SqlConnection(this.connStr.ConnectionString))
            {
                string query = "INSERT INTO ResultTypes (IdentId, UnitId, ResultViewOperationId) VALUES (@IdentId, @UnitId, @ResultViewOperationId);" +
                               "SELECT CAST(scope_identity() AS int)";

                SqlCommand cmd = new SqlCommand(query, conn);

                cmd.Parameters.Add("@IdentId", SqlDbType.Int);
                cmd.Parameters["@IdentId"].Value = identId;

                cmd.Parameters.Add("@UnitId", SqlDbType.Int);
                cmd.Parameters["@UnitId"].Value = unitId;

                cmd.Parameters.Add("@ResultViewOperationId", SqlDbType.Int);
                cmd.Parameters["@ResultViewOperationId"].Value = 0;

                try
                {
                    conn.Open();
                    int? result = (int?)cmd.ExecuteScalar();
                    if (result != null && !this.AddResultTypeToDefaultGroup(result.Value))
                    {
                        return null;
                    }
                    return result;
                }
                catch (Exception ex)
                {
                    InfoMessage(string.Format("Error inserting new result type: {0} {1}", ex.Message, ex.InnerException));
                    return null;
                }
            }
        }

        /// <summary>
        /// True when any IdentGroupMembers row references the type; a query error is reported and
        /// gives false, which leads GetResultTypeId to try the default-group insert.
        /// </summary>
        private bool IsResultTypeInGroup(int rtId)
        {
            using (SqlConnection conn = new SqlConnection(this.connStr.ConnectionString))
            {

                SqlCommand cmd = new SqlCommand("SELECT IdentGroupId FROM IdentGroupMembers WHERE ResultTypeId = @RTId", conn);

                cmd.Parameters.Add("@RTId", SqlDbType.Int);
                cmd.Parameters["@RTId"].Value = rtId;

                try
                {
                    conn.Open();
                    if ((int?)cmd.ExecuteScalar() != null)
                    {
                        return true;
                    }
                    return false;
                }

                catch (Exception ex)
                {
                    InfoMessage(string.Format("Error checking if ResultType is in Group: {0} {1}", ex.Message, ex.InnerException));
                    return false;
                }
            }
        }

        /// <summary>
        /// Looks up the IdentGroupId of the group whose Name is the literal "*"; null when that
        /// group doesn't exist, which makes every add to the default group return false.
        /// </summary>
        private int? GetDefaultResultTypeGroup(int rtId)
        {
            using (SqlConnection conn = new SqlConnection(this.connStr.ConnectionString))
            {

                SqlCommand cmd = new SqlCommand("SELECT IdentGroupId FROM IdentGroups WHERE Name = @GroupName", conn);

                cmd.Parameters.Add("@GroupName", SqlDbType.VarChar);
                cmd.Parameters["@GroupName"].Value = "*";

                try
                {
                    conn.Open();
                    return (int?)cmd.ExecuteScalar();
                }

                catch (Exception ex)
                {
                    InfoMessage(string.Format("Error getting default ResultType group: {0} {1}", ex.Message, ex.InnerException));
                    return null;
                }
            }
        }

        /// <summary>
        /// Inserts a membership row into the default group; false when the group can't be found or
        /// the insert throws, true once the insert ran.
        /// </summary>
        private bool AddResultTypeToDefaultGroup(int rtId)
        {
            int? defaultRTGroup = this.GetDefaultResultTypeGroup(rtId);

            if (defaultRTGroup != null)
            {
                using (SqlConnection conn = new SqlConnection(this.connStr.ConnectionString))
                {
                    string query = "INSERT INTO IdentGroupMembers (IdentGroupId, ResultTypeId) VALUES (@GroupId, @RTId)";

                    SqlCommand cmd = new SqlCommand(query, conn);

                    cmd.Parameters.Add("@GroupId", SqlDbType.Int);
                    cmd.Parameters["@GroupId"].Value = defaultRTGroup;

                    cmd.Parameters.Add("@RTId", SqlDbType.Int);
                    cmd.Parameters["@RTId"].Value = rtId;

                    try
                    {
                        conn.Open();
                        cmd.ExecuteNonQuery();
                        return true;
                    }
                    catch (Exception ex)
                    {
                        InfoMessage(string.Format("Error adding ResultType to default group: {0} {1}", ex.Message, ex.InnerException));
                        return false;
                    }
                }
            }
            return false;
        }

        /// <summary>
        /// Find-or-create on location, result type and Tint, where Tint receives the recorder
        /// storage interval sent as a SQL real parameter; any error gives null without a message.
        /// </summary>
        private int? GetPointResultId(int locId, int rtId, int tInt)
        {
            using (SqlConnection conn = new SqlConnection(this.connStr.ConnectionString))
            {

                SqlCommand cmd = new SqlCommand("SELECT Id FROM PointResults WHERE LocationId = @LocationId AND ResultTypeId = @RTId AND Tint = @Tint", conn);

                cmd.Parameters.Add("@LocationId", SqlDbType.Int);
                cmd.Parameters["@LocationId"].Value = locId;

                cmd.Parameters.Add("@RTId", SqlDbType.Int);
                cmd.Parameters["@RTId"].Value = rtId;

                cmd.Parameters.Add("@Tint", SqlDbType.Real);
                cmd.Parameters["@Tint"].Value = tInt;

                try
                {
                    conn.Open();
                    int? result = (int?)cmd.ExecuteScalar();
                    if (result != null)
                    {
                        return result;
                    }
                    result = InsertNewPointResult(locId, rtId, tInt);

                    return result;
                }
                catch (Exception)
                {
                    return null;
                }
            }
        }

        /// <summary>
        /// Inserts the point result and returns its new Id from scope_identity in the same batch,
        /// or null on any error.
        /// </summary>
        private int? InsertNewPointResult(int locId, int rtId, int tInt)
        {
            using (SqlConnection conn = new SqlConnection(this.connStr.ConnectionString))
            {
                string query = "INSERT INTO PointResults (LocationId, ResultTypeId, Tint) VALUES (@LocationId, @RTId, @Tint);" +
                               "SELECT CAST(scope_identity() AS int)";

                SqlCommand cmd = new SqlCommand(query, conn);

                cmd.Parameters.Add("@LocationId", SqlDbType.Int);
                cmd.Parameters["@LocationId"].Value = locId;

                cmd.Parameters.Add("@RTId", SqlDbType.Int);
                cmd.Parameters["@RTId"].Value = rtId;

                cmd.Parameters.Add("@Tint", SqlDbType.Real);
                cmd.Parameters["@Tint"].Value = tInt;

                try
                {
                    conn.Open();
                    return (int?)cmd.ExecuteScalar();
                }
                catch (Exception)
                {
                    return null;
                }
            }
        }

        /// <summary>
        /// Upserts one LastAlarms row per setting from that setting's last source row. The match
        /// uses DeviceId, LocationId, ResultTypeId, Timestamp, Num and Status, so a different
        /// timestamp or status inserts a new row instead of updating the existing one.
        /// </summary>
        private void InsertLastAlarms(Dictionary<LocationAlarmSetting, DataRow> lastAlarms, TimeZoneInfo timeZone)
        {
            foreach (var lastAlarm in lastAlarms)
            {
                // Each alarm gets its own connection, which is opened only after its command has
                // been built.
                using (SqlConnection conn = new SqlConnection(this.connStr.ConnectionString))
                {
                    string query;

                    SqlCommand cmd;

                    if (lastAlarm.Value["EndStatus"] != DBNull.Value)
                    {
                        bool isEnd = lastAlarm.Value.Field<bool>("EndStatus");

                        // Ended alarm: the row is keyed by End, or by Start when End is null, with
                        // AlarmOff or AlarmPowerOn status and a Duration.
                        if (isEnd)
                        {
                            query = "IF NOT EXISTS (SELECT TOP 1 1 FROM LastAlarms WHERE DeviceId = @DeviceId AND LocationId = @LocationId AND ResultTypeId = @ResultTypeId AND Timestamp = @Timestamp AND Num = @Num AND Status = @Status) " +
                                    "INSERT INTO LastAlarms (DeviceId, LocationId, ResultTypeId, Timestamp, Value, ConditionValue, TFunction, Num, Status, Condition, Duration) " +
                                                    "VALUES (@DeviceId, @LocationId, @ResultTypeId, @Timestamp, @Value, @ConditionValue, @TFunction, @Num, @Status, @Condition, @Duration) " +
                                    "ELSE " +
                                    "UPDATE LastAlarms " +
                                    "SET Value = @Value, ConditionValue = @ConditionValue, TFunction = @TFunction, Condition = @Condition, Duration = @Duration " +
                                    "WHERE DeviceId = @DeviceId AND LocationId = @LocationId AND ResultTypeId = @ResultTypeId AND Timestamp = @Timestamp AND Num = @Num AND Status = @Status";

                            cmd = new SqlCommand(query, conn);

                            cmd.Parameters.Add("@DeviceId", SqlDbType.Int);
                            cmd.Parameters["@DeviceId"].Value = lastAlarm.Key.DeviceId;

                            cmd.Parameters.Add("@LocationId", SqlDbType.Int);
                            cmd.Parameters["@LocationId"].Value = lastAlarm.Key.LocationId;

                            cmd.Parameters.Add("@ResultTypeId", SqlDbType.Int);
                            cmd.Parameters["@ResultTypeId"].Value = lastAlarm.Key.ResultTypeId;

                            cmd.Parameters.Add("@Timestamp", SqlDbType.DateTime2);
                            // When both End and Start are null the DateTime cast throws here,
                            // outside the try below, so the exception stops the loop and reaches
                            // ImportAlarmRecorder's catch.
                            cmd.Parameters["@Timestamp"].Value = lastAlarm.Value["End"] != DBNull.Value ? TimeZoneInfo.ConvertTimeToUtc((DateTime)lastAlarm.Value["End"], timeZone) : TimeZoneInfo.ConvertTimeToUtc((DateTime)lastAlarm.Value["Start"], timeZone);

                            cmd.Parameters.Add("@Value", SqlDbType.Float);
                            cmd.Parameters["@Value"].Value = 0;

                            cmd.Parameters.Add("@ConditionValue", SqlDbType.Float);
                            cmd.Parameters["@ConditionValue"].Value = lastAlarm.Key.Limit;

                            cmd.Parameters.Add("@TFunction", SqlDbType.TinyInt);
                            cmd.Parameters["@TFunction"].Value = lastAlarm.Key.ThermalFunction;

                            cmd.Parameters.Add("@Num", SqlDbType.TinyInt);
                            // Alarm 255 is written as Num 0 with AlarmPowerOn status, matching the
                            // end rows built in TransformAlarmData.
                            cmd.Parameters["@Num"].Value = lastAlarm.Key.Num == 255 ? 0 : lastAlarm.Key.Num;

                            cmd.Parameters.Add("@Status", SqlDbType.SmallInt);
                            cmd.Parameters["@Status"].Value = lastAlarm.Key.Num == 255 ? AlarmValueStatus.AlarmPowerOn : AlarmValueStatus.AlarmOff;

                            cmd.Parameters.Add("@Condition", SqlDbType.TinyInt);
                            cmd.Parameters["@Condition"].Value = lastAlarm.Key.Condition;

                            // DBNull when Start or End is missing, otherwise the difference in
                            // seconds between the UTC-converted times, as in TransformAlarmData.
                            cmd.Parameters.Add("@Duration", SqlDbType.Int);
                            cmd.Parameters["@Duration"].IsNullable = true;
                            cmd.Parameters["@Duration"].Value = lastAlarm.Value["Start"] != DBNull.Value && lastAlarm.Value["End"] != DBNull.Value
                                                                  ? (object)(TimeZoneInfo.ConvertTimeToUtc((DateTime)lastAlarm.Value["End"], timeZone) - TimeZoneInfo.ConvertTimeToUtc((DateTime)lastAlarm.Value["Start"], timeZone)).TotalSeconds
                                                                  : DBNull.Value;
                        }
                        else if (lastAlarm.Value["Start"] != DBNull.Value)
                        {
                            // Active alarm: the row is keyed by Start with AlarmOn or
                            // AlarmPowerFail status; Duration is neither inserted nor updated, so
                            // an existing matching row keeps its stored Duration.
                            query = "IF NOT EXISTS (SELECT TOP 1 1 FROM LastAlarms WHERE DeviceId = @DeviceId AND LocationId = @LocationId AND ResultTypeId = @ResultTypeId AND Timestamp = @Timestamp AND Num = @Num AND Status = @Status) " +
                                    "INSERT INTO LastAlarms (DeviceId, LocationId, ResultTypeId, Timestamp, Value, ConditionValue, TFunction, Num, Status, Condition) " +
                                                    "VALUES (@DeviceId, @LocationId, @ResultTypeId, @Timestamp, @Value, @ConditionValue, @TFunction, @Num, @Status, @Condition) " +
                                    "ELSE " +
                                    "UPDATE LastAlarms " +
                                    "SET Value = @Value, ConditionValue = @ConditionValue, TFunction = @TFunction, Condition = @Condition " +
                                    "WHERE DeviceId = @DeviceId AND LocationId = @LocationId AND ResultTypeId = @ResultTypeId AND Timestamp = @Timestamp AND Num = @Num AND Status = @Status";

                            cmd = new SqlCommand(query, conn);

                            cmd.Parameters.Add("@DeviceId", SqlDbType.Int);
                            cmd.Parameters["@DeviceId"].Value = lastAlarm.Key.DeviceId;

                            cmd.Parameters.Add("@LocationId", SqlDbType.Int);
                            cmd.Parameters["@LocationId"].Value = lastAlarm.Key.LocationId;

                            cmd.Parameters.Add("@ResultTypeId", SqlDbType.Int);
                            cmd.Parameters["@ResultTypeId"].Value = lastAlarm.Key.ResultTypeId;

                            cmd.Parameters.Add("@Timestamp", SqlDbType.DateTime2);
                            cmd.Parameters["@Timestamp"].Value = TimeZoneInfo.ConvertTimeToUtc((DateTime)lastAlarm.Value["Start"], timeZone);

                            cmd.Parameters.Add("@Value", SqlDbType.Float);
                            cmd.Parameters["@Value"].Value = 0;

                            cmd.Parameters.Add("@ConditionValue", SqlDbType.Float);
                            cmd.Parameters["@ConditionValue"].Value = lastAlarm.Key.Limit;

                            cmd.Parameters.Add("@TFunction", SqlDbType.TinyInt);
                            cmd.Parameters["@TFunction"].Value = lastAlarm.Key.ThermalFunction;

                            cmd.Parameters.Add("@Num", SqlDbType.TinyInt);
                            cmd.Parameters["@Num"].Value = lastAlarm.Key.Num == 255 ? 0 : lastAlarm.Key.Num;

                            cmd.Parameters.Add("@Status", SqlDbType.SmallInt);
                            cmd.Parameters["@Status"].Value = lastAlarm.Key.Num == 255 ? AlarmValueStatus.AlarmPowerFail : AlarmValueStatus.AlarmOn;

                            cmd.Parameters.Add("@Condition", SqlDbType.TinyInt);
                            cmd.Parameters["@Condition"].Value = lastAlarm.Key.Condition;
                        }
                        else
                        {
                            // Skips to the next alarm; continue leaves the using block, which
                            // disposes the connection that was never opened.
                            InfoMessage("Can't insert Active Last Alarm without start time!");
                            continue;
                        }
                        
                        // Only opening and executing are guarded; a failure is reported and the
                        // loop goes on with the next alarm.
                        try
                        {
                            conn.Open();
                            cmd.ExecuteNonQuery();
                        }
                        catch (Exception ex)
                        {
                            InfoMessage(string.Format("Last alarm not inserted: {0} {1}", ex.Message, ex.InnerException));
                        }
                    }
                    else
                    {
                        InfoMessage("Can't insert Last Alarm, EndStatus missing!");
                    }
                }
            }
        }

        /// <summary>
        /// Upserts LastResults by point result Id, so each point result keeps one row holding the
        /// timestamp, value and status 0 of the newest row from the latest import, even when that
        /// timestamp is older than the stored one.
        /// </summary>
        private void InsertLastResult(int prId, DateTime timeStamp, Double resultValue)
        {
            using (SqlConnection conn = new SqlConnection(this.connStr.ConnectionString))
            {

                string query = "IF NOT EXISTS (SELECT TOP 1 1 FROM LastResults WHERE Id = @Id) " +
                               "INSERT INTO LastResults (Id, Timestamp, Value, Status) VALUES (@Id, @Timestamp, @Value, @Status) " +
                               "ELSE " +
                               "UPDATE LastResults " +
                               "SET Timestamp = @Timestamp, Value = @Value, Status = @Status WHERE Id = @Id ";

                SqlCommand cmd = new SqlCommand(query, conn);

                cmd.Parameters.Add("@Id", SqlDbType.Int);
                cmd.Parameters["@Id"].Value = prId;

                // Sent as SQL DateTime rather than the DateTime2 used in InsertLastAlarms, so the
                // UTC time is rounded to DateTime precision of about 3 milliseconds.
                cmd.Parameters.Add("@Timestamp", SqlDbType.DateTime);
                cmd.Parameters["@Timestamp"].Value = timeStamp;

                cmd.Parameters.Add("@Value", SqlDbType.Float);
                cmd.Parameters["@Value"].Value = resultValue;

                cmd.Parameters.Add("@Status", SqlDbType.Int);
                cmd.Parameters["@Status"].Value = 0;

                try
                {
                    conn.Open();
                    cmd.ExecuteNonQuery();
                }
                catch (Exception ex)
                {
                    InfoMessage(string.Format("Last result not inserted: {0} {1}", ex.Message, ex.InnerException));
                }
            }
        }

        #endregion Import

        /// <summary>
        /// An AlarmSetting extended with the ids needed to write alarm rows; it serves as the value
        /// of the resolved settings dictionary and as the key of the last-alarms dictionary.
        /// </summary>
        private class LocationAlarmSetting : AlarmSetting
        {
            /// <summary>
            /// Copies the five setting values; DeviceId, LocationId, ResultTypeId and Num stay at
            /// their defaults until TransformAlarmSettings sets them.
            /// </summary>
            public LocationAlarmSetting(AlarmSetting alarmSetting)
            {
                this.AlarmIdent = alarmSetting.AlarmIdent;
                this.AlarmUnit = alarmSetting.AlarmUnit;
                this.Condition = alarmSetting.Condition;
                this.Limit = alarmSetting.Limit;
                this.ThermalFunction = alarmSetting.ThermalFunction;
            }

            public int DeviceId { get; set; }
            public int LocationId { get; set; }
            public int ResultTypeId { get; set; }
            /// <summary>
            /// Holds the original alarm number, including 255; the mapping of 255 to 0 happens only
            /// when rows and parameters are written.
            /// </summary>
            public byte Num { get; set; }
        }
    }
}
