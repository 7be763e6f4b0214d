/*
 * Plain settings container for an import: recorder storage interval, device serial number, type
 * and time zone, plus alarm settings looked up by a byte key.
 */
using System;
using System.Collections.Generic;

namespace NortaVio
{
    public class ImportSetting
    {
        public int RecorderStorageInterval { get; set; }
        public string DeviceSerialNumber { get; set; }
        public string DeviceType { get; set; }
        public TimeZoneInfo DeviceTimeZone { get; set; }
        public Dictionary<byte, AlarmSetting> AlarmSettings { get; set; }
    }
}
