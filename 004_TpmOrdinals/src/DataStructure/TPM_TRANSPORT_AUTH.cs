/*
 * Holds a tag and a TPM_AUTHDATA in a sequential, byte-packed class. The default constructor sets
 * tag 0x001d and an empty auth value, and ToString prints both fields on separate lines.
 */
using System;
using System.Runtime.InteropServices;

namespace TpmOrdinals.DataStructure
{
  [Serializable]
  [StructLayout(LayoutKind.Sequential, Pack = 1)]
  public class TPM_TRANSPORT_AUTH
  {
    private ushort _tag;
    private TPM_AUTHDATA _authData;

    public TPM_TRANSPORT_AUTH()
    {
      _tag = 0x001d;
      _authData = new TPM_AUTHDATA();
    }

    public TPM_TRANSPORT_AUTH(ushort tag, TPM_AUTHDATA authData)
    {
      _tag = tag;
      _authData = authData;
    }

    /// <summary>
    /// AuthData is concatenated directly, so its text comes from TPM_AUTHDATA's own ToString.
    /// </summary>
    public override string ToString()
    {
      return "Tag: " + Utils.Common.TpmTagOutput(_tag) + Utils.Common.NEW_LINE + "AuthData: " + _authData + Utils.Common.NEW_LINE;
    }

    #region Properties
    /// <summary>Gets or sets the tag.</summary>
    /// <value>The tag.</value>
    public ushort Tag
    {
      get { return _tag; }
      set { _tag = value; }
    }

    /// <summary>Gets or sets the auth data.</summary>
    /// <value>The auth data.</value>
    public TPM_AUTHDATA AuthData
    {
      get { return _authData; }
      set { _authData = value; }
    }
    #endregion
  }
}
