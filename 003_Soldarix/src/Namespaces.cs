// Namespaces that some entity files import (tblBREEAM.cs, tblDeviceErrors.cs, tblLocations.cs) but that hold no types.
namespace Soldarix.Entities
{
}

namespace Soldarix.DataProcesses
{
}
