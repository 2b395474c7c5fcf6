/*
 * Holds one named value for display in a property grid, along with flags for whether it is
 * read-only and whether it is visible. The name and flags are fixed at construction, and only
 * Value can be changed afterwards. Name swaps a null or empty stored name for
 * CustomPropertyCollection.EMPTY, while ActualName returns the stored name unchanged.
 */
using System;
using Microsoft.VisualBasic;
namespace SOLVEREX.Libraries.GenXToolsCommon.CustomProperties
{
	[System.Serializable()]
	[System.CLSCompliant(true)]
	public class CustomProperty
	{
		#region Form-Level Variables
		protected string sName = String.Empty;
		//Name of the Item
		protected Boolean bReadOnly = false;
		//is the Item Read-Only?
		protected Boolean bVisible = true;
		//is the Item Visible in the Grid?
		protected object objValue = null;
		//Value of the Item
		#endregion

		#region Constructors
		public CustomProperty(string sName, object value)
		{
			this.sName = sName;
			this.objValue = value;
			this.bReadOnly = false;
			bVisible = true;
		}

		/// <summary>
		/// Unlike the two-argument constructor, this one lets the caller choose the read-only and
		/// visible flags.
		/// </summary>
		public CustomProperty(string sName, object value, bool bReadOnly, bool bVisible)
		{
			this.sName = sName;
			this.objValue = value;
			this.bReadOnly = bReadOnly;
			this.bVisible = bVisible;
		}
		#endregion

		#region "Properties"

		public bool IsReadOnly {
			get { return bReadOnly; }
		}

		public string ActualName {
			get { return this.sName;
			}
		}

		public string Name {
			// IIf evaluates both branches before choosing one. For example, a stored name of ""
			// yields the EMPTY text, and "Width" yields "Width".
			get { return Interaction.IIf(String.IsNullOrEmpty(sName), CustomPropertyCollection.EMPTY, sName).ToString(); }
		}

		public bool Visible {
			get { return bVisible; }
		}

		public object Value {
			get { return objValue; }
			set { objValue = value; }
		}
		#endregion

	}

}
