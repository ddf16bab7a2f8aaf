/*
 * Collects panel data for one CAD element from the query object: grain, panel type, external code,
 * material, over-dimensions and four edge bands. It also formats each edge band as display text.
 * The element constructor first runs the parameterless one for defaults, then lets the query calls
 * fill the fields through ref parameters and converts the integer results to enums. Edge arrays
 * use indexes 0 and 2 for the width edges and 1 and 3 for the length edges.
 */
using IcSolvatia.Addin.Enumeration;
using interop.ICApiIronCAD;

namespace IcSolvatia.Addin.Custom
{
    class PanelInfo
    {
        private JalsarioGrain m_JalsarioGrain;
        private string m_PanelExternalCode;
        private string m_PanelMaterial;
        private JalsarioPanelType m_JalsarioPanelType;
        private double m_OverDimensionLength;
        private double m_OverDimensionWidth;
        private int m_BorderReferenceSide;
        /// <summary>
        /// Four slots are only the starting size; the ref calls may replace these arrays with
        /// arrays of another length, and the edge getters check Length before indexing.
        /// </summary>
        private string[] m_EdgeBandCategories = new string[4];
        private string[] m_EdgeBandMaterials = new string[4];
        private string[] m_EdgeBandCodes = new string[4];
        private double[] m_EdgeBandThicknesses = new double[4];
        /// <summary>
        /// Index 0 holds the width over-dimension and index 1 the length over-dimension, as the
        /// element constructor reads them.
        /// </summary>
        private double[] m_OverDimensions = new double[2];

        public PanelInfo()
        {
            // Leaves m_BorderReferenceSide at 0 and the edge arrays with null strings and zero
            // thicknesses.
            m_JalsarioPanelType = JalsarioPanelType.None;
            m_JalsarioGrain = JalsarioGrain.None;
            m_PanelMaterial = string.Empty;
            m_PanelExternalCode = string.Empty;
            m_OverDimensionLength = 0;
            m_OverDimensionWidth = 0;
        }

        public PanelInfo(IZElement izElement, OKEQuery.OKEQuery okeQuery)
            : this()
        {
            int inJalsarioGrain = 0;
            int inPanelType = 0;

            // Both integers start at 0, so if the query leaves them unset, grain and type become
            // the enum value for 0.
            okeQuery.getJalsarioPanelInfo(izElement, ref inJalsarioGrain, ref m_PanelExternalCode, ref m_PanelMaterial, ref inPanelType, ref m_OverDimensions);

            okeQuery.getJalsarioPanelBorderInfo(izElement, ref m_EdgeBandCategories, ref m_EdgeBandMaterials, ref m_EdgeBandCodes, ref m_EdgeBandThicknesses);

            // The casts do not validate: an integer with no matching enum member is kept as that
            // raw value.
            this.m_JalsarioGrain = (JalsarioGrain)inJalsarioGrain;
            this.m_JalsarioPanelType = (JalsarioPanelType)inPanelType;
            this.m_OverDimensionLength = m_OverDimensions[1];
            this.m_OverDimensionWidth = m_OverDimensions[0];
            this.m_BorderReferenceSide = okeQuery.getJalsarioPanelBorderSide(izElement);
        }

        public JalsarioGrain Grain { get { return m_JalsarioGrain; } }
        public JalsarioPanelType JalsarioPanelType { get { return m_JalsarioPanelType; } }
        public string ExternalCode { get { return m_PanelExternalCode; } }
        public string Material { get { return m_PanelMaterial; } }
        public double OverDimensionLength { get { return m_OverDimensionLength; } }
        public double OverDimensionWidth { get { return m_OverDimensionWidth; } }
        public int BorderReferenceSide { get { return m_BorderReferenceSide; } }
        /// <summary>
        /// These getters return the internal arrays themselves, so a caller that writes into them
        /// changes this object.
        /// </summary>
        public string[] EdgeBandCodes { get { return m_EdgeBandCodes; } }
        public double[] EdgeBandThicknesses { get { return m_EdgeBandThicknesses; } }
        public string[] EdgeBandMaterials { get { return m_EdgeBandMaterials; } }

        public string EdgeBandCategorie
        {
            get
            {
                string edgeCategorie = string.Empty;

                // Returns the first non-empty category while scanning indexes 0 to 3; the i < 4
                // test ignores any slots beyond four, and an all-empty set yields string.Empty.
                for (int i = 0; i < m_EdgeBandCategories.Length; i++)
                {
                    if (i < 4)
                    {
                        if (!string.IsNullOrEmpty(m_EdgeBandCategories[i]))
                        {
                            return m_EdgeBandCategories[i];
                        }
                    }
                }

                return edgeCategorie;
            }
        }

        /// <summary>
        /// Returns a text only when the thickness array has at least two entries and the thickness
        /// is not zero, formatted as material-code-thickness with one decimal, for example
        /// "PVC-E12-2.0".
        /// </summary>
        public string EdgeL1
        {
            get
            {
                if (m_EdgeBandThicknesses.Length >= 2)
                {
                    if (m_EdgeBandThicknesses[1] != 0)
                    {
                        return $"{m_EdgeBandMaterials[1]}-{m_EdgeBandCodes[1]}-{m_EdgeBandThicknesses[1]:0.0}";
                    }
                    else
                    {
                        return string.Empty;
                    }
                }
                else
                {
                    return string.Empty;
                }
            }
        }

        public string EdgeL2
        {
            get
            {
                // Unlike the other edge getters, this one requires exactly four entries, so a
                // longer array also yields an empty string.
                if (m_EdgeBandThicknesses.Length == 4)
                {
                    if (m_EdgeBandThicknesses[3] != 0)
                    {
                        // A null material or code prints as nothing, so a thickness of 1 with null
                        // texts gives "--1.0".
                        return $"{m_EdgeBandMaterials[3]}-{m_EdgeBandCodes[3]}-{m_EdgeBandThicknesses[3]:0.0}";
                    }
                    else
                    {
                        return string.Empty;
                    }
                }
                else
                {
                    return string.Empty;
                }
            }
        }

        /// <summary>
        /// Returns a text only when the thickness array has at least one entry and the first thickness is
        /// not zero.
        /// </summary>
        public string EdgeW1
        {
            get
            {
                if (m_EdgeBandThicknesses.Length >= 1)
                {
                    if (m_EdgeBandThicknesses[0] != 0)
                    {
                        return $"{m_EdgeBandMaterials[0]}-{m_EdgeBandCodes[0]}-{m_EdgeBandThicknesses[0]:0.0}";
                    }
                    else
                    {
                        return string.Empty;
                    }
                }
                else
                {
                    return string.Empty;
                }
            }
        }

        /// <summary>
        /// Returns a text only when the thickness array has at least three entries and the third
        /// thickness is not zero.
        /// </summary>
        public string EdgeW2
        {
            get
            {
                if (m_EdgeBandThicknesses.Length >= 3)
                {
                    if (m_EdgeBandThicknesses[2] != 0)
                    {
                        return $"{m_EdgeBandMaterials[2]}-{m_EdgeBandCodes[2]}-{m_EdgeBandThicknesses[2]:0.0}";
                    }
                    else
                    {
                        return string.Empty;
                    }
                }
                else
                {
                    return string.Empty;
                }
            }
        }
    }
}
