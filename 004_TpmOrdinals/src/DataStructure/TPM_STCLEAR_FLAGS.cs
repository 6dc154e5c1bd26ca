using System;
using System.Runtime.InteropServices;
using TpmOrdinals.Utils;

namespace TpmOrdinals.DataStructure
{
  /// <summary>
  /// TPM_STCLEAR_FLAGS structure
  /// </summary>
  [Serializable]
  [StructLayout(LayoutKind.Sequential, Pack = 1)]
  public class TPM_STCLEAR_FLAGS
  {
    private ushort _tag;
    private byte _deactivated;
    private byte _disableForceClear;
    private byte _physicalPresence;
    private byte _physicalPresenceLock;
    private byte _bGlobalLock;

    /// <summary>
    /// Flags are stored one per byte, and any nonzero value prints as true.
    /// </summary>
    public TPM_STCLEAR_FLAGS()
    {
      _tag = 0x0020;
      _deactivated = 0x00;
      _disableForceClear = 0x00;
      _physicalPresence = 0x00;
      // _physicalPresenceLock is not set here, so it keeps the field default of zero.
      _bGlobalLock = 0x00;
    }

    public override string ToString()
    {
      return Common.NEW_LINE + "STCLEAR_FLAGS: " +
      Common.NEW_LINE + "deactivated = " + Convert.ToBoolean(_deactivated) + "  " + Common.NEW_LINE +
      "disableForceClear = " + Convert.ToBoolean(_disableForceClear) + "  " + Common.NEW_LINE +
      "physicalPresence = " + Convert.ToBoolean(_physicalPresence) + "  " + Common.NEW_LINE +
      "physicalPresenceLock = " + Convert.ToBoolean(_physicalPresenceLock) + "  " + Common.NEW_LINE +
      "bGlobalLock = " + Convert.ToBoolean(_bGlobalLock) + "  " + Common.NEW_LINE;
    }

    /// <summary>Tests to see if 2 instances of TPM_STCLEAR_FLAGS are equal</summary>
    /// <param name="other">The instance to test against</param>
    /// <returns>True if all elements of the instance are the same, false otherwise</returns>
    public bool CheckIfEqual(TPM_STCLEAR_FLAGS other)
    {
      // The tag and _physicalPresenceLock are not compared, so instances that differ only in those
      // report as equal. A null other throws.
      return (_deactivated == other._deactivated) &&
             (_disableForceClear == other._disableForceClear) &&
             (_physicalPresence == other._physicalPresence) &&
             (_bGlobalLock == other._bGlobalLock);
    }

    #region Properties
    /// <summary>Gets or sets the deactivated.</summary>
    /// <value>The deactivated.</value>
    public byte Deactivated
    {
      get { return _deactivated; }
      set { _deactivated = value;}
    }

    /// <summary>Gets or sets the disable force clear.</summary>
    /// <value>The disable force clear.</value>
    public byte DisableForceClear
    {
      get { return _disableForceClear; }
      set { _disableForceClear = value;}
    }

    /// <summary>Gets or sets the physical presence.</summary>
    /// <value>The physical presence.</value>
    public byte PhysicalPresence
    {
      get { return _physicalPresence; }
      set { _physicalPresence = value; }
    }

    /// <summary>Gets or sets the physical presence lock.</summary>
    /// <value>The physical presence lock.</value>
    public byte PhysicalPresenceLock
    {
      get { return _physicalPresenceLock; }
      set { _physicalPresenceLock = value;}
    }

    /// <summary>Gets or sets the b global lock.</summary>
    /// <value>The b global lock.</value>
    public byte BGlobalLock
    {
      get { return _bGlobalLock; }
      set { _bGlobalLock = value;}
    }
    #endregion
  }
}
