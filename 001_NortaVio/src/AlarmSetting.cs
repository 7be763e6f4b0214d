/*
 * Plain data holder for one alarm: identifier, unit, byte-coded condition, numeric limit and
 * thermal function, with no logic.
 */
namespace NortaVio
{
    public class AlarmSetting
    {
        public string AlarmIdent { get; set; }
        public string AlarmUnit { get; set; }
        public byte Condition { get; set; }
        public double Limit { get; set; }
        public byte ThermalFunction { get; set; }
    }
}
