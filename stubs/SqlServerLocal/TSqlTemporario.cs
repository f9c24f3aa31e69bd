// Temporary pass-through until TSql.cs (the T-SQL rewriter, another branch) is merged. Deleted then.
namespace SqlServerLocal { public static class TSql { public static string ParaMariaDB(string sql) => sql; } }
