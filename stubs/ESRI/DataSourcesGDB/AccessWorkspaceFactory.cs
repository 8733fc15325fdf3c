// Stand-in for the ArcObjects personal geodatabase workspace factory
// (ESRI.ArcGIS.DataSourcesGDB.AccessWorkspaceFactory): opens a geodatabase file (see GdbFile.cs).
using ESRI.ArcGIS.Geodatabase;

namespace ESRI.ArcGIS.DataSourcesGDB
{
    public partial class AccessWorkspaceFactory : IWorkspaceFactory
    {
        /// <summary>The workspace of the file; a missing file raises FileNotFoundException.</summary>
        public IWorkspace OpenFromFile(string fileName, int hWnd)
        {
            return new Workspace(fileName);
        }
    }

    public partial class AccessWorkspaceFactoryClass : AccessWorkspaceFactory
    {
    }
}
