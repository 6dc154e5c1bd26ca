namespace TpmUtils
{
    /// <summary>
    /// Byte 2 of TPM_GetTestResult's outData: which part the status in byte 3 comes from, the
    /// management engine (ME_STATUS) or the TPM (TPM_STATUS).
    /// </summary>
    public enum ResultDataEnum : byte
    {
        ME = 0x01,
        TPM = 0x02
    }
}
