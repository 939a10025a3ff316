// clsTableData.cs and ucTableManager.cs import these in-house namespaces and use none of their types.
namespace TFUITools { }
namespace ExpandableGridView { }
namespace Norvivex4FrameworkLib { }
