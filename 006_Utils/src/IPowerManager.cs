namespace Utils
{
    /// <summary>
    /// Power and reset control of the machine under test through its lab power controller.
    /// </summary>
    interface IPowerManager
    {
        /// <summary>
        /// Turns on AC and then DC.
        /// </summary>
        void ACDC();

        /// <summary>
        /// Turns on AC.
        /// </summary>
        void ACOnly();   

        /// <summary>
        /// Turns off AC and turns on DC.
        /// </summary>
        void BatteryOnly();

        /// <summary>
        /// Clears the CMOS.
        /// </summary>
        void ClearCMOS();

        /// <summary>
        /// Long press power on off button.
        /// </summary>
        void LongReset();

        /// <summary>
        /// Turns off AC and DC.
        /// </summary>
        void NoPower();

        /// <summary>
        /// Short press power on off button.
        /// </summary>
        void ShortPowerDown();

        /// <summary>
        /// Short press reset button on controller card.
        /// </summary>
        void ShortReset();

        /// <summary>
        /// Turns off the system from any state and prevents wake events from occuring.
        /// </summary>
        void UnconditionalPowerDown();

        /// <summary>
        /// Reads the platform signal lines as one 16-bit value.
        /// </summary>
        short GetPlatformSignals();
    }
}
