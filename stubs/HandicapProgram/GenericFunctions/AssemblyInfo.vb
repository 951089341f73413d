' Stand-in for the GARMEREX Handicap Program: the other two assemblies share the store.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("CALSAVIABusinessLayer")>
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("CALSAVIAPreferences")>
