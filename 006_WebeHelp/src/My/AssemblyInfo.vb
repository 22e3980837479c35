<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("WebeHelpTests")>
