namespace Utils
{
    /// <summary>
    /// Puts the machine under test into sleep states and drives its AutoRun state.
    /// </summary>
    interface IStateManager   
    {
        /// <summary>
        /// Machine name and path say which machine and location the state actions apply to.
        /// </summary>
        string MachineName { get; set; }

        string Path { get; set; }

        /// <summary>
        /// Send a signal to the EC to enter S3.
        /// </summary>
        void S3();

        /// <summary>
        /// Sends a signal to the EC to enter S4.
        /// </summary>
        void S4();

        /// <summary>
        /// Send a signal to the EC to enter S5.
        /// </summary>
        void S5();

        /// <summary>
        /// Switches the AutoRun key to return to a specified logical state. ONLY Driver proxy uses.
        /// </summary>
        /// <param name="autoRunState">AutoRun State</param>
        void SwitchState(int autoRunState);
    }
}
