// The namespace Localizer imports; nothing in this assembly's callers needs a type from it yet.
namespace VellaTo.MetaData { }
