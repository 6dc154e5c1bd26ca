using System;
using System.Runtime.InteropServices;
using TpmOrdinals.Utils;

namespace TpmOrdinals.DataStructure
{
  /// <summary>
  /// 22.2.1 TPM_CONTEXT_BLOB
  /// </summary>
  /// <remarks>
  /// Holder of a saved context.
  /// </remarks>
  [Serializable]
  [StructLayout(LayoutKind.Sequential, Pack = 1)]
  public class TPM_CONTEXT_BLOB
  {
    private ushort _tag;
    private uint _resourceType;
    private uint _handle;
    /// <summary>
    /// A fixed 16-byte field; the default constructor allocates exactly that size.
    /// </summary>
    [Size(FixedSize = DataEnum.TPM_CONSTANT.LABEL_SIZE)] private byte[] _label;
    private uint _contextCount;
    private TPM_DIGEST _integrityDigest;
    private uint _additionalSize;
    /// <summary>
    /// Length comes from _additionalSize and must match the array.
    /// </summary>
    [Size(VariableSize = "_additionalSize")] private byte[] _additionalData;
    private uint _sensitiveSize;
    /// <summary>
    /// Length comes from _sensitiveSize and must match the array.
    /// </summary>
    [Size(VariableSize = "_sensitiveSize")] private byte[] _sensitiveData;

    public TPM_CONTEXT_BLOB()
    {
      _tag = 0x0001;
      _resourceType = 0x00000001;
      _handle = 0x00000000;
      _label = new byte[DataEnum.TPM_CONSTANT.LABEL_SIZE];
      _contextCount = 0x00000000;
      _integrityDigest = new TPM_DIGEST();
      _additionalSize = 0x00000000;
      // Both variable arrays stay null while their sizes are zero.
      _sensitiveSize = 0x00000000;
    }

    /// <summary>
    /// Arguments are stored as given, with no check that the sizes match the array lengths or that
    /// the label is 16 bytes.
    /// </summary>
    public TPM_CONTEXT_BLOB(ushort tag, uint resourceType, uint handle, byte[] label, uint contextCount, TPM_DIGEST integrityDigest, 
      uint additionalSize, byte[] additionalData, uint sensitiveSize, byte[] sensitiveData)
    {
      _tag = tag;
      _resourceType = resourceType;
      _handle = handle;
      _label = label;
      _contextCount = contextCount;
      _integrityDigest = integrityDigest;
      _additionalSize = additionalSize;
      _additionalData = additionalData;
      _sensitiveSize = sensitiveSize;
      _sensitiveData = sensitiveData;
    }

    public override string ToString()
    {
      return "Tag: " + Common.TpmTagOutput(_tag) + Common.NEW_LINE +
        "ResourceType: " + Common.ResourceTypeOutput(_resourceType) + Common.NEW_LINE +
        "Handle: " + Common.ValueOutput(_handle) + Common.NEW_LINE +
        "Label: " + HexEncoding.ToString(_label) + Common.NEW_LINE +
        "ContextCount: " + Common.ValueOutput(_contextCount) + Common.NEW_LINE +
        "IntegrityDigest: " + _integrityDigest + Common.NEW_LINE +
        "AdditionalSize: " + Common.ValueOutput(_additionalSize) + Common.NEW_LINE +
        "AdditionalData: " + HexEncoding.ToString(_additionalData) + Common.NEW_LINE +
        "SensitiveSize: " + Common.ValueOutput(_sensitiveSize) + Common.NEW_LINE +
        "SensitiveData: " + HexEncoding.ToString(_sensitiveData) + Common.NEW_LINE;
    }

    /// <summary>Comparison for equality</summary>
    /// <param name="other">The object to compare to</param>
    /// <returns>True if the objects are equal</returns>
    /// <remarks>Uses a string comparison to determine equality</remarks>
    public override bool Equals(object other)
    {
      // Equality compares the printed text, so any field that ToString prints identically counts
      // as the same.
      return other != null && GetType() == other.GetType() && ToString() == other.ToString();
    }

    /// <summary>Gets hash code</summary>
    /// <returns>A hash code for object</returns>
    /// <remarks>Uses string comparisons to determine the contents of
    /// both pieces
    /// </remarks>
    public override int GetHashCode()
    {
      // The hash is recomputed from the full ToString text on every call, so it changes whenever a
      // field changes.
      return ToString().GetHashCode();
    }

    #region Properties
    /// <summary>Gets or sets the tag.</summary>
    /// <value>The tag.</value>
    public ushort Tag
    {
      get { return _tag; }
      set { _tag = value; }
    }

    /// <summary>Gets or sets the type of the resource.</summary>
    /// <value>The type of the resource.</value>
    public uint ResourceType
    {
      get { return _resourceType; }
      set { _resourceType = value; }
    }

    /// <summary>Gets or sets the handle.</summary>
    /// <value>The handle.</value>
    public uint Handle
    {
      get { return _handle; }
      set { _handle = value;}
    }

    /// <summary>Gets or sets the label.</summary>
    /// <value>The label.</value>
    public byte[] Label
    {
      get { return _label; }
      set { _label = value; }
    }

    /// <summary>Gets or sets the context count.</summary>
    /// <value>The context count.</value>
    public uint ContextCount
    {
      get { return _contextCount; }
      set { _contextCount = value; }
    }

    /// <summary>Gets or sets the integrity digest.</summary>
    /// <value>The integrity digest.</value>
    public TPM_DIGEST IntegrityDigest
    {
      get { return _integrityDigest; }
      set { _integrityDigest = value; }
    }

    /// <summary>Gets or sets the size of the additional data.</summary>
    /// <value>The size of the additional.</value>
    public uint AdditionalSize
    {
      get { return _additionalSize; }
      set { _additionalSize = value; }
    }

    /// <summary>Gets or sets the additional data.</summary>
    /// <value>The additional data.</value>
    public byte[] AdditionalData
    {
      get { return _additionalData; }
      set { _additionalData = value; }
    }

    /// <summary>Gets or sets the size of the sensitive data.</summary>
    /// <value>The size of the sensitive.</value>
    public uint SensitiveSize
    {
      get { return _sensitiveSize; }
      set { _sensitiveSize = value; }
    }

    /// <summary>Gets or sets the sensitive data.</summary>
    /// <value>The sensitive data.</value>
    public byte[] SensitiveData
    {
      get { return _sensitiveData; }
      set { _sensitiveData = value; }
    }
    #endregion
  }
}
