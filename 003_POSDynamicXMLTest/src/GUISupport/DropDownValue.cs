/*
 * Holds a pair of strings, one kept for internal use and one for display, both starting as empty
 * strings rather than null.
 */
using System;

namespace POSDynamicXMLTest.GUISupport
{
	public class DropDownValue
	{
		#region member variables
		string m_internalValue=String.Empty;
		string m_displayValue=String.Empty;
		#endregion
		#region construction
		public DropDownValue()
		{
		}
		#endregion
		#region properties
		public string InternalValue
		{
			get{return m_internalValue;}
			set{m_internalValue=value;}
		}
		public string DisplayValue
		{
			get{return m_displayValue;}
			set{m_displayValue=value;}
		}
		#endregion
	}
}
