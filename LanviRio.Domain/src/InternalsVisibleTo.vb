Imports System.Runtime.CompilerServices

' SetId, SetModifiedDate and TagsProvider are Friend: the two DALs override and set them, and the
' entity types emitted at run time into the dynamic assembly (LanviRio.Dynamic, see
' Common.Helpers.ModuleBuilderHelper) override SetId and SetModifiedDate.
<Assembly: InternalsVisibleTo("LanviRio.DAL.SQLite")>
<Assembly: InternalsVisibleTo("LanviRio.DAL.MSSQL")>
<Assembly: InternalsVisibleTo("LanviRio.Dynamic")>
