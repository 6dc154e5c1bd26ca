using System.Text;
using TpmOrdinals.Utils;

namespace TpmOrdinals.DataStructure
{
    /// <summary>
    /// Table 21
    /// Description - This structure contains the label value associated with the counter value.
    /// By using different label values a value capper can increment different counters that he
    /// maintains. Such as counter for version, counter for VEK, counter for user etc.
    /// </summary>  
	public class TPM_COUNTER_VALUE
	{
        private ushort _tag;
        /// <summary>
        /// The label is serialized as exactly 4 bytes; the two constructors taking a label store
        /// the array as given without checking its length.
        /// </summary>
        [Size(FixedSize=4)]
        private byte[] _label;
		private uint _counter;		
        
		public TPM_COUNTER_VALUE()
		{
            _tag = (ushort) DataEnum.TPM_STRUCTURE_TAG._TPM_STRUCTURE_TAG.TPM_TAG_COUNTER_VALUE;
			_label = new byte[4];
			_counter = 0;
		}

		public TPM_COUNTER_VALUE(ushort tag, byte[] label, uint counter)
		{
            _tag = tag;
			// The caller's array is stored by reference, so later changes to it show up in this
			// object.
			_label = label;
			_counter = counter;
		}

        public TPM_COUNTER_VALUE(byte[] label, uint counter)
        {
            _tag = (ushort)DataEnum.TPM_STRUCTURE_TAG._TPM_STRUCTURE_TAG.TPM_TAG_COUNTER_VALUE;
            _label = label;
            _counter = counter;
        }

        public override string ToString()
        {
            // Throws if the label is null, because ASCII.GetString needs an array.
            return "Tag: " + Common.StructureTagOutput(_tag) +
                    Common.NEW_LINE + "Label: " + System.Text.Encoding.ASCII.GetString(_label) +
                    Common.NEW_LINE + "Counter: " + Common.ValueOutput(_counter) + Common.NEW_LINE;
        }

        /// <summary>
        /// Equality compares the type and the printed form, so two values are equal when their
        /// ToString output matches.
        /// </summary>
        public override bool Equals(object other)
        {
            return other != null && GetType() == other.GetType() && ToString() == other.ToString();
        }

        public override int GetHashCode()
        {
            // The hash code follows mutable fields, so changing Tag, Label or Counter after the
            // object is put in a hash set or dictionary makes it unreachable there.
            return ToString().GetHashCode();
        } 

        public ushort Tag
        {
            get { return _tag; }
            set { _tag = value; }
        }

        public byte[] Label
        {
            get { return _label; }
            set { _label = value; }
        }

        public uint Counter
        {
            get { return _counter; }
            set { _counter = value; }
        }

   	}
}
