using System;
using System.Runtime.InteropServices;
using TpmOrdinals.Utils;

namespace TpmOrdinals.DataStructure
{
    /// Table 065 

        ///Definition - A delegate can be created for a specific purpose. For example the owner might create a
        ///delegation only to change PCR 5. The structure contains the information for the delegation.
        ///Name   - TPM_DELEGATIONS
        ///Scope  - SML Profiles
        ///Description -  Definition
        ///   1. The first item is the structure tag.
        ///   2. Second item is the structure lump name. The lump name indicates what information is being delegated.
        ///      For example, lumps my specify that PCRs can be changed or that a key can be loaded or that owner
        ///      authorization can be used.
        ///   3. Associations form a linked list of two items, the structure lump name and it’s associated value.
        ///   Additionally, the linking is ordered such that the receiving code does not have to search all
        ///   permissions. The parsing stops as soon as a rule is found that does not apply.
        ///   4. Variable count 1 and 2 will be zero if there is no more to parse.
        ///   5. The final item is the end marker. If all the items in count1 have not been parsed, a TAMPER needs
        ///   to be implicitly added.
        ///   The delegation blob setting implies the following. A list of “lumps”. A lump is just a small amount of
        ///   data. A lump tells the TPM code how to consume the next block. Blocks are a 32bit bit mask.
        ///   Consequently the code can tell what is allowed based on the lumps and masks.
        ///   The following conventions are used:
        ///   1.  If a BIT is not set in the permissions list, the owner of the delegation cannot do the operation.
        ///   2.  A lump may not specify TRUE and FALSE. If the actions are dependant, then a tamper is used, else a
        ///   different TAMPER value is used.
        ///   An action type may not be specified twice in the ordered list; this will create a TAMPER.
        ///   3.  If a blob is not used, then it should be zero filled.
        ///   4. Lumps MUST not target opposites

        ///Parent Description - Sub-Capability
        ///Scope = SML Profiles
        ///Description - 
        ///     TPM_DELEGATIONS
        ///   This structure identifies the entity to which the permissions and restrictions of a delegation are to
        ///   be applied, and what those permissions and restrictions are.  This structure uniquely identifies a
        ///   delegation action for the DelegateManage() command.
    [Serializable]
    [StructLayout(LayoutKind.Sequential, Pack = 1, CharSet=CharSet.Ansi)]
    public class TPM_DELEGATIONS
    {
        /// <summary>
        /// Fields are declared in wire order; with sequential layout and Pack = 1 their declaration
        /// order is the byte order, so reordering them changes the marshalled structure.
        /// </summary>
        private ushort _tag;
        private uint _delegateType;
        private uint _per1;
        private uint _per2;

        /// <summary>
        /// Defaults to an owner-type delegation with no permissions granted; both permission masks
        /// start at zero.
        /// </summary>
        public TPM_DELEGATIONS()
        {
            // Tag value 0x1A is written as a raw number here rather than taken from TPM_STRUCTURE.
            _tag = 0x1A;
            _delegateType = (uint) DataEnum.TPM_CONSTANT.TPM_DEL_OWNER_BITS;
            _per1 = 0;
            _per2 = 0;

        }
        /// <summary>
        /// Copy constructor: a null source leaves every field at its default of zero, including the
        /// tag, rather than at the values the parameterless constructor sets.
        /// </summary>
        public TPM_DELEGATIONS(TPM_DELEGATIONS other)
        {
            if (other == null) return;
            _tag = other._tag;
            _delegateType = other._delegateType;
            _per1 = other._per1;
            _per2 = other._per2;
        }
        /// <summary>
        ///    Name   - TPM_STRUCTURE_TAG
        ///    Scope  - SML Profiles
        ///    Description - This lump is always the first lump of a delegation.  A delegation blob that does not contain an
        ///    tag  of TPM_TAG_DELEGATIONS constitutes a TAMPER.
        ///    Name   - DelegateType
        ///    Scope  - SML Profiles
        ///    Description - This is the lump that specifies which class of permissions and restrictions will be set
        ///    forth in this Delegation.
        ///   There are two classes of Delegations; TPM_DEL_OWNER_BITS and TPM_DEL_KEY_BITS.  TPM_DEL_OWNER bits
        ///   specifies that the  Permissions and Restrictions are to be applied to the owner.  TPM_DEL_KEY_BITS
        ///   specifies that the permission and restrictions are to be applied to a specific blob, normally a key
        ///   blob.
        ///   Name   - Permissions 1
        ///    Scope  - SML Profiles
        ///    Description - This is 32 bit mask that is used to specify which commands are allowed by the Delegation.
        ///    And the specific permissions to be delegated depend on the type of delegation. Please see which individual commands allow delegation.
        ///   Name   - Permissions 2
        ///    Scope  - SML Profiles
        ///    Description - These bits are reserved to be used for the bit masks.  These bits are reserved for
        ///    future use and exist to future proof the function from expansion.
        /// </summary>
        public override string ToString()
        {
            // Per1 is printed through DelegateTypeOutput's sibling so its bits are named according
            // to the delegate type, while Per2 is printed as a plain number.
            return "Tag: " + Common.StructureTagOutput(_tag) + Common.NEW_LINE +
                   "DelegateType: " + Common.DelegateTypeOutput(_delegateType) + Common.NEW_LINE +
                   "Per1: " + Common.DelegatePermissionsOutput(_delegateType, _per1) + Common.NEW_LINE +     
                   "Per2: " + Common.ValueOutput(_per2) + Common.NEW_LINE;
        }

        #region Public Properties
        /// <summary>
        /// Setters do no validation; any tag, type or mask value is stored as given.
        /// </summary>
        public ushort Tag
        {
            get { return _tag; }
            set { _tag = value; }
        }
        public uint DelegateType
        {
            get { return _delegateType; }
            set { _delegateType = value; }
        }
        public uint Per1
        {
            get { return _per1; }
            set { _per1 = value; }
        }

        public uint Per2
        {
            get { return _per2; }
            set { _per2 = value; }
        }
        #endregion
    }
}
