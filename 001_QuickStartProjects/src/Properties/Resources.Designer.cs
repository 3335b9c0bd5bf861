using System.CodeDom.Compiler;
using System.ComponentModel;
using System.Diagnostics;
using System.Globalization;
using System.Resources;
using System.Runtime.CompilerServices;
namespace QuickStartProjects.Properties
{
	[CompilerGenerated, GeneratedCode("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0"), DebuggerNonUserCode]
	internal class Resources
	{
		private static ResourceManager resourceMan;

		private static CultureInfo resourceCulture;

		[EditorBrowsable(EditorBrowsableState.Advanced)]
		internal static ResourceManager ResourceManager
		{
			get
			{
				if (QuickStartProjects.Properties.Resources.resourceMan == null)
				{
					ResourceManager resourceManager = new ResourceManager("QuickStartProjects.Properties.Resources", typeof(QuickStartProjects.Properties.Resources).Assembly);
					QuickStartProjects.Properties.Resources.resourceMan = resourceManager;
				}
				return QuickStartProjects.Properties.Resources.resourceMan;
			}
		}

		[EditorBrowsable(EditorBrowsableState.Advanced)]
		internal static CultureInfo Culture
		{
			get
			{
				return QuickStartProjects.Properties.Resources.resourceCulture;
			}
			set
			{
				QuickStartProjects.Properties.Resources.resourceCulture = value;
			}
		}

		internal Resources()
		{
		}
	}
}
