/*
 * Lets a property grid edit a file path through an open-file dialog. The Editor attribute on
 * cFileNameCustomProperty routes grid edits to FileNamePropertyEditor. That editor sets the dialog
 * to single selection with an image filter and an all-files filter, then wraps any string the base
 * editor returns in a new cFileNameCustomProperty. ToString supplies the text the grid shows.
 */
using System;
using System.IO;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Design;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
namespace SOLVEREX.Libraries.GenXToolsCommon.CustomProperties
{
	public class FileNamePropertyEditor : FileNameEditor
	{
		protected override void InitializeDialog(OpenFileDialog openFileDialog)
		{
			base.InitializeDialog(openFileDialog);
			openFileDialog.Multiselect = false;
			openFileDialog.Title = "Select Associated File";
			// The filter pairs each display label with its pattern list, separated by '|'.
			openFileDialog.Filter = "Image Files(*.BMP;*.JPG;*.GIF)|*.BMP;*.JPG;*.GIF|All files (*.*)|*.*";

		}
		public override object EditValue(System.ComponentModel.ITypeDescriptorContext context, IServiceProvider provider, object value)
		{
			object oValue = base.EditValue(context, provider, value);
			// Any result that is not a string is passed back unchanged.
			if (oValue is string) {
				oValue = new cFileNameCustomProperty(Conversions.ToString(oValue));
			}

			return oValue;
		}
	}

	[Editor(typeof(FileNamePropertyEditor), typeof(UITypeEditor))]
	[Serializable()]
	public class cFileNameCustomProperty
	{
		private string m_sFileName;

		public cFileNameCustomProperty(string sFileName)
		{
			m_sFileName = sFileName;
		}

		public string FileName {
			get { return m_sFileName; }
		}


		public override string ToString()
		{
			string strValue = m_sFileName;
			// A null or empty path is shown as the placeholder text rather than a blank cell.
			if (String.IsNullOrEmpty(strValue))
				strValue = "No File Selected";

			return strValue;
		}

	}
}
