/*
 * Holds a code and a description that ToString joins as "code - description"; for example, Code
 * "T1" and Discription "Drill" give "T1 - Drill".
 */
using System;

namespace IcSolvatia.Addin.Custom
{
    [Serializable]
    public class CadToolItem
    {
        private string m_Discription;
        private string m_Code;

        /// <summary>
        /// The parameterless constructor leaves both fields null, so ToString then yields " - ".
        /// </summary>
        public CadToolItem() { }

        public CadToolItem(string code, string discription)
        {
            m_Code = code;
            m_Discription = discription;
        }

        public string Code
        {
            get { return m_Code; }
            set { m_Code = value; }
        }

        public string Discription
        {
            get { return m_Discription; }
            set { m_Discription = value; }
        }

        public override string ToString()
        {
            return $"{Code} - {Discription}";
        }
    }
}
