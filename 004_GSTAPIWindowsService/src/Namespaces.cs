// Namespaces that 004's files import in using directives but take nothing from; declared so that the
// directives compile.
namespace GST_Utility { }
namespace GSTDALC { }
namespace GSTUtilityDALC { }
namespace Web.API { }
namespace GST_API_Entity.PartyMaster { }
namespace GST_API_Entity.Purchase_Reg { }
namespace GST_API_Entity.Sales_Reg { }
