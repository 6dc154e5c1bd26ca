/*
 * Wraps an auth value under a fixed structure tag. It offers three ways to build one: defaults, a
 * copy of another instance, or raw bytes. Both the copy constructor and the byte constructor leave
 * the auth value null rather than throwing when their input is null.
 */
namespace TpmOrdinals.DataStructure
{
    using System;
    using System.Runtime.InteropServices;
    using DataEnum;
    using DataType;
    using TpmOrdinals.Utils;

    /*
     * TPM_DELEGATE_SENSITIVE
     */
    [Serializable]
    [StructLayout(LayoutKind.Sequential, Pack=1)]
    public class TPM_DELEGATE_SENSITIVE
    {
        /*BEGIN: BASIC DATAYPE*/
        private ushort _tag;
        private TPM_AUTHDATA _authValue;
        /*END: BASIC DATAYPE*/

        public TPM_DELEGATE_SENSITIVE()
        {
            this._tag = (ushort)TPM_STRUCTURE_TAG._TPM_STRUCTURE_TAG.TPM_TAG_DELEGATE_SENSITIVE;
            this._authValue = new TPM_AUTHDATA();
        }

        /// <summary>
        /// With a null source the tag stays 0 and the auth value stays null.
        /// </summary>
        public TPM_DELEGATE_SENSITIVE(TPM_DELEGATE_SENSITIVE other)
        {
            if (other == null)
            {
                return;
            }
            this._tag = other._tag;

            // A missing source auth value, or one with no AuthData, yields a null auth value while
            // the tag is still copied.
            if (other._authValue == null || other._authValue.AuthData == null)
            {
                this._authValue = null;
                return;
            }
            // Builds a new TPM_AUTHDATA from the source bytes, so the two instances do not share
            // the wrapper object.
            this._authValue = new TPM_AUTHDATA(other._authValue.AuthData);
        }

        public TPM_DELEGATE_SENSITIVE(byte[] authValue)
        {
            this._tag = (ushort)TPM_STRUCTURE_TAG._TPM_STRUCTURE_TAG.TPM_TAG_DELEGATE_SENSITIVE;
            if (authValue == null)
            {
                this._authValue = null;
                return;
            }
            this._authValue = new TPM_AUTHDATA(authValue);
        }

        public override String ToString()
        {
            // A null auth value concatenates as an empty string, so the "AuthValue:" label is
            // still printed.
            return "Tag: " + Common.StructureTagOutput(this._tag)+ Common.NEW_LINE +
                "AuthValue: " + this._authValue + Common.NEW_LINE;
        }

        #region getter_setter

        public ushort Tag
        {
            get { return this._tag; }
            set { this._tag = value; }
        }

        public TPM_AUTHDATA AuthValue
        {
            get { return this._authValue; }
            set { this._authValue = value; }
        }

        #endregion
    }
}
