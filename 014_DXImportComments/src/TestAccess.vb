' The part's modules (AppGeneral, AppGeneral2) are Friend; its tests drive the program through them.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("014_DXImportComments.Tests")>
