/*
 * Carries one feature's data as plain get/set properties with no checks or derived values: two
 * coordinate pairs, a numeric ID, a type code and three strings.
 */
using System;

namespace GsGoDashboard
{
    public class clsXGFeature
    {
       private Double m_x1;
        private Double m_y1;
        private Double m_x2;
        private Double m_y2;
        private int m_FID;
        private int m_Type;
        private string m_FullName;
        private string m_LayerName;
        private string m_MUIDG;

        /// <summary>
        /// Numbers start at zero and strings start empty rather than null, but Type starts at -1,
        /// so a feature whose Type was never set can be told apart from one set to 0.
        /// </summary>
        public clsXGFeature() 
        {
            m_x1= 0;
            m_y1= 0;
            m_x2 =0;
            m_y2 =0;
            m_FID = 0;
            m_Type = -1;
            m_FullName = "";
            m_LayerName = "";
            m_MUIDG = "";
        }

        /// <summary>
        /// Setters store whatever they are given, so null strings pass through unchanged.
        /// </summary>
        public string MUIDG { get { return m_MUIDG; } set { m_MUIDG = value; } }
        public string LayerName { get { return m_LayerName; } set { m_LayerName = value; } }
        public string FullName { get { return m_FullName; } set { m_FullName = value; }}
        public Double X1
        {
            get { return m_x1; }
            set { m_x1 = value; }
        }
        public Double Y1
        {
            get { return m_y1; }
            set { m_y1 = value; }
        }
        public Double X2
        {
            get { return m_x2; }
            set { m_x2 = value; }
        }
        public Double Y2
        {
            get { return m_y2; }
            set { m_y2 = value; }
        }
        public int Type
        {
            get { return m_Type; }
            set { m_Type = value; }
        }
        /// <summary>
        /// ID reads and writes the m_FID field.
        /// </summary>
        public int ID
        {
            get { return m_FID; }
            set { m_FID = value; }
        }

        

    }
}
