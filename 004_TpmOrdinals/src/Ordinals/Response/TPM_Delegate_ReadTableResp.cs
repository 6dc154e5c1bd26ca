using System;
using TpmOrdinals.DataType;
using TpmOrdinals.Utils;
using TpmOrdinals.DataStructure;


namespace TpmOrdinals.Ordinals.Response
{
  /// <summary>
  /// Response to Delegate_ReadTable with no auth trailer; it returns two length-prefixed tables in
  /// sequence.
  /// </summary>
  public class TPM_Delegate_ReadTableResp : TPM_ORD_RESP
  {
    #region Private Members
    [Order(Order = 2)][Sha1] private uint _familyTableSize;
    /// <summary>
    /// Length comes from _familyTableSize; a mismatch would shift where the delegate table size is
    /// read from.
    /// </summary>
    [Order(Order = 3)][Sha1][Size(VariableSize = "_familyTableSize")] private byte[] _familyTable;
    [Order(Order = 4)][Sha1] private uint _delegateTableSize;
    /// <summary>
    /// Length comes from _delegateTableSize.
    /// </summary>
    [Order(Order = 5)][Sha1][Size(VariableSize = "_delegateTableSize")] private byte[] _delegateTable;
    #endregion

    public TPM_Delegate_ReadTableResp()
    {
      _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_Delegate_ReadTable;
    }

    /// <summary>Initializes a new instance of the TPM_Delegate_ReadTableResp class.</summary>
    /// <param name="header">The response header.</param>
    public TPM_Delegate_ReadTableResp(TPM_HEADER header) : base(header)
    {
      _ordinal = (uint) DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_Delegate_ReadTable;
    }

    public override string ToString()
    {
      // A response of exactly 10 bytes is a header only, usually an error reply, so the payload
      // fields are not printed.
      if (Size == DataEnum.TPM_CONSTANT.TPM_HEADER_SIZE)
        return base.ToString();

      return base.ToString() + "Family Table Size: " + Common.ValueOutput(_familyTableSize) + Common.NEW_LINE +
        "Family Table: " + HexEncoding.ToString(_familyTable) + Common.NEW_LINE +
        "Delegate Table Size " + Common.ValueOutput(_delegateTableSize) + Common.NEW_LINE +
        "Delegate Table " + HexEncoding.ToString(_delegateTable) + Common.NEW_LINE;
    }

    #region Properties
    /// <summary>Gets or sets the size of the family table.</summary>
    /// <value>The size of the family table.</value>
    public uint FamilyTableSize
    {
      get { return _familyTableSize; }
      set { _familyTableSize = value; }
    }

    /// <summary>Gets or sets the family table.</summary>
    /// <value>The family table.</value>
    public byte[] FamilyTable
    {
      get { return _familyTable; }
      set { _familyTable = value; }
    }

    /// <summary>Gets or sets the size of the delegate table.</summary>
    /// <value>The size of the delegate table.</value>
    public uint DelegateTableSize
    {
      get { return _delegateTableSize; }
      set { _delegateTableSize = value; }
    }

    /// <summary>Gets or sets the delegate table.</summary>
    /// <value>The delegate table.</value>
    public byte[] DelegateTable
    {
      get { return _delegateTable; }
      set { _delegateTable = value; }
    }
    #endregion
  }
}
