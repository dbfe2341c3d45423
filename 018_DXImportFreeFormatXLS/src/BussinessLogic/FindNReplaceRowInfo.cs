/*
 * Carries one key and value together with the names of the columns they were read from, plus a
 * MappingType. The private parameterless constructor means that code outside the class can only
 * create instances by supplying all four strings.
 */
using System;


namespace DX_Import_Free_Format_XLS.BussinessLogic
{
    public class FindNReplaceRowInfo
    {
        private string _Key;
        public string Key
        {
            get { return _Key; }
            set { _Key = value; }
        }

        private string _Value;
        public string Value
        {
            get { return _Value; }
            set { _Value = value; }
        }

        /// <summary>
        /// Holds the enum's zero value until set, since neither constructor assigns it.
        /// </summary>
        private MappingType _Type;
        public MappingType Type
        {
            get { return _Type; }
            set { _Type = value; }
        }

        private string _KeyColumnName;
        public string KeyColumnName
        {
            get { return _KeyColumnName; }
            set { _KeyColumnName = value; }
        }

        private string _ValueColumnName;
        public string ValueColumnName
        {
            get { return _ValueColumnName; }
            set { _ValueColumnName = value; }
        }

        /// <summary>
        /// Parameterized Constructor
        /// </summary>
        /// <param name="key"></param>
        /// <param name="value"></param>
        /// <param name="keyColumnName"></param>
        /// <param name="valueColumnName"></param>
        public FindNReplaceRowInfo(string key, string value, string keyColumnName, string valueColumnName)
        {
            this.Key = key;
            this.Value = value;

            KeyColumnName = keyColumnName;
            ValueColumnName = valueColumnName;
        }

        private FindNReplaceRowInfo() { }
    }
}
