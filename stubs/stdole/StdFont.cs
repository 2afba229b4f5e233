// Stand-in for the OLE Automation type library (stdole.dll), which the net48 reference assemblies
// lack: only StdFont, the font type of the EvreVan dialogs' FormFont property.
namespace stdole {
    public interface StdFont {
    }
}
