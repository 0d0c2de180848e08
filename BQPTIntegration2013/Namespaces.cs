// Namespaces clsBQInvoice imports but takes nothing from: the Sage 50 interop under its other name
// (ptAccounting; what is used comes from PeachtreeAccounting) and the instrument library.
namespace ptAccounting { }
namespace BQInstrument2013 { }
