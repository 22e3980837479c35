<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("Ret15GHTests")>
