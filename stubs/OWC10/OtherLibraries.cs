// Stands in for the types the OWC10 wrappers take from other type libraries: the data source
// interface (msdatasrc), the toolbar (MSComctlLib), the ADO connection (ADODB), and the shared
// command and language objects of the Office Web Components. Nothing calls a member of them.
namespace msdatasrc
{
	public interface DataSource
	{
	}
}

namespace MSComctlLib
{
	public class Toolbar
	{
	}
}

namespace ADODB
{
	public class Connection
	{
	}
}

namespace OWC10
{
	public class OCCommands
	{
	}

	public class OWCLanguageSettings
	{
	}
}
