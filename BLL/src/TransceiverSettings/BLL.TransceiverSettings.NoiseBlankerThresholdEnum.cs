/*
 * Names four noise blanker threshold levels with fixed integer values.
 */
namespace BLL.TransceiverSettings {
    /// <summary>
    /// Explicit values keep integer casts unchanged if members are reordered.
    /// </summary>
    public enum NoiseBlankerThresholdEnum { Off = 0, Low = 1, Medium = 2, High = 3 };
}
