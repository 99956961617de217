/*
 * Holds three strings for a type entry, a name, an alias and a value, each behind an internal
 * property that only code in the same assembly can read or set.
 */
namespace GsGoDashboard
{
        class clsStandardType
        {
            string m_TypeName;
            string m_TypeAlias;
            string m_TypeValue;

            internal string TypeName
            {
                get { return m_TypeName; }
                set { m_TypeName = value; }
            }

            internal string TypeAlias
            {
                get { return m_TypeAlias; }
                set { m_TypeAlias = value; }
            }

            internal string TypeValue
            {
                get { return m_TypeValue; }
                set { m_TypeValue = value; }
            }

            /// <summary>
            /// The empty constructor leaves all three strings null, so readers must check for null
            /// first.
            /// </summary>
            public clsStandardType()
            {

            }


        }
}
