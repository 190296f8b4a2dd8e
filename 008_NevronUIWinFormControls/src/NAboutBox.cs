/*
 * An about dialog whose OnLoad fills the version label, the assembly list and the license label
 * from the values a caller sets beforehand through ProductAssemblies and ProductType, then applies
 * the current palette. Because only OnLoad reads these values, they must be set before the form is
 * shown; changes made after loading are not reflected. The header keeps a 32-pixel picture strip
 * for BundleLogo and removes it when no logo is given.
 */
namespace Nevron.UI.WinForm.Controls
{
	using System;
	using System.Drawing;
	using System.Collections;
	using System.ComponentModel;
	using System.Windows.Forms;
	using System.Reflection;
    using System.Resources;

	using Nevron.UI;
	using Nevron.Utility;
	
	/// <summary>
	/// Nevron About box.
	/// </summary>
	public partial class NAboutBox : NForm
	{
		// MEMBERS
		internal Assembly[]	m_ProductAssemblies;
        /// <summary>
        /// Chooses which NLicenseManager product LicenseInfo reads; any value outside the three
        /// handled cases leaves the license label blank.
        /// </summary>
        internal ProductType m_ProductType;

		// CONSTRUCTORS
		public NAboutBox()
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();

			// Adjust sizing and caption image
			Sizable			= false;
			SizeGripStyle	= SizeGripStyle.Hide;
			ShowCaptionImage = false;
		}

		protected override void Dispose(bool disposing)
		{
			if (disposing && components != null)
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		// OVERRIDES
		protected override void OnLoad(EventArgs e)
		{
			// Load theme info
			InitColors();

			// Populate assemblies
			PopulateAssemblies();

			// Populate license info
			LicenseInfo();

            // Apply palette
            NUIManager.ApplyPalette(this);

            // The designer gives pictureBox1 a height of 32, so without a bundle logo the header
            // and the whole form shrink by exactly that strip.
            if (BundleLogo == null)
            {
                pictureBox1.Visible = false;
                m_HeaderPanel.Height -= 32;
                this.Height -= 32;
            }

			// Called last, so handlers of the Load event see the labels and list already filled.
			base.OnLoad(e);
		}

		/// <summary>
		/// Overridden with an empty body, so the base form's version of this step does nothing here
		/// and InitColors alone sets the back color.
		/// </summary>
		internal override void SetBackColor()
		{
		}

		// METHODS
		protected virtual void InitColors()
		{	
			NPalette colors = NUIManager.Palette;
			BackColor = colors.Control;
			ForeColor = colors.ControlText;

			m_HeaderPanel.BackColor = colors.Highlight;
			m_HeaderPanel.ForeColor = colors.HighlightText;
		}

		protected virtual void PopulateAssemblies()
		{
			m_lvAssemblies.Items.Clear();

			// With no assemblies the list stays empty and the version label keeps its previous
			// text.
			if (m_ProductAssemblies == null || m_ProductAssemblies.Length == 0)
				return;
			
			// The displayed version is that of the first product assembly only.
			AssemblyName assemblyName = m_ProductAssemblies[0].GetName();
			m_lblVersion.Text = assemblyName.Version.ToString();

			// Populate all referenced assemblies
			ArrayList assemblyNames = GetReferencedAssemblies();
			
			// Add each assembly to the list
			foreach (AssemblyName name in assemblyNames)
			{
				ListViewItem item = new ListViewItem();

				// Add name
				item.Text = name.Name;

				// Add description
				item.SubItems.Add(name.FullName);

				// Add version
				item.SubItems.Add(name.Version.ToString());

				// Add item
				m_lvAssemblies.Items.Add(item);
			}
		}

		/// <summary>
		/// Returns each product assembly's name followed by its referenced assemblies, skipping any
		/// FullName already collected. The list view sorts ascending, so this order is not what the
		/// user sees. Expects m_ProductAssemblies to be non-null; only PopulateAssemblies checks
		/// that.
		/// </summary>
		internal ArrayList GetReferencedAssemblies()
		{
			ArrayList result = new ArrayList();

			// Iterate through the product assemblies
			for (int index = 0; index < m_ProductAssemblies.Length; index++)
			{
				AssemblyName mainAssemblyName = m_ProductAssemblies[index].GetName();

				if (!ContainsAssemblyReference(result, mainAssemblyName))
					result.Add(mainAssemblyName);

				// Get the list of referenced assemblies
				AssemblyName[] assemblyNames = m_ProductAssemblies[index].GetReferencedAssemblies();
				for (int index2 = 0, count = assemblyNames.Length; index2 < count; index2++)
				{
					AssemblyName name = assemblyNames[index2];

					if (!ContainsAssemblyReference(result, name))
						result.Add(name);
				}
			}

			return result;
		}

		/// <summary>
		/// Linear scan comparing FullName, so the same name in two versions counts as two distinct
		/// entries.
		/// </summary>
		internal bool ContainsAssemblyReference(ArrayList names, AssemblyName name)
		{
			for (int index = 0, count = names.Count; index < count; index++)
			{
				AssemblyName currName = (AssemblyName)names[index];

				if (currName.FullName == name.FullName)
					return true;
			}

			return false;
		}

		internal void LicenseInfo()
		{
			NProduct product = null;
			switch (m_ProductType)
			{
			case ProductType.UserInterface:
                product = NLicenseManager.Instance.UserInterface;
				break;
			case ProductType.Chart:
                product = NLicenseManager.Instance.Chart;
				break;
			case ProductType.Diagram:
                product = NLicenseManager.Instance.Diagram;
				break;
			default:
				break;
			}

			// An unknown product type leaves the license label untouched.
			if (product == null) return;

			// If no permissions show an error
			if (product.Permissions.Length == 0)
			{
				m_lblLicense.Text = "Not licensed.";
				return;
			}

            // Set license text
			m_lblLicense.Text = product.Permissions[0].EditionType.ToString();
		}

		// PROPERTIES
        public ProductType ProductType
	    {
		    get{return m_ProductType;}
		    set{m_ProductType = value;}
	    }

		public string ProductText
		{
			get{return label1.Text;}
			set{label1.Text = value;}
		}

		public Image ProductLogo
		{
			get{return label1.Image;}
			set{label1.Image = value;}
		}

		public Assembly[] ProductAssemblies
		{
			get{return m_ProductAssemblies;}
			set{m_ProductAssemblies = value;}
		}

		public string Version
		{
            get { return m_lblVersion.Text; }
		}

        public string Build
        {
            get { return m_lblBuild.Text; }
            set { m_lblBuild.Text = value; }
        }

        public Image BundleLogo
        {
            get { return pictureBox1.Image; }
            set { pictureBox1.Image = value; }
        }

		// EVENT HANDLERS
		private void m_btnOK_Click(object sender, EventArgs e)
		{
			Close();
		}
	}
}
