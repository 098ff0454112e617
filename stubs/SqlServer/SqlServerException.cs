// Stand-in for Microsoft SQL Server (part of stubs/SqlServer): a failed statement, sorted into the kinds that
// the callers tell apart.
using System;

namespace SqlServer
{
    public enum SqlServerErrorKind { Other, Lock, DuplicateKey }

    public sealed class SqlServerException : Exception
    {
        public SqlServerErrorKind Kind { get; }
        public string SqlState { get; }

        public SqlServerException(string message, SqlServerErrorKind kind, string sqlState, Exception inner)
            : base(message, inner)
        {
            Kind = kind;
            SqlState = sqlState;
        }

        /// <summary>PostgreSQL's error codes: lock_not_available (lock_timeout, NOWAIT), deadlock and serialization
        /// failures are lock errors; unique_violation is a duplicate key.</summary>
        public static SqlServerErrorKind KindOf(string sqlState)
        {
            switch (sqlState)
            {
                case "55P03": case "40P01": case "40001": return SqlServerErrorKind.Lock;
                case "23505": return SqlServerErrorKind.DuplicateKey;
                default: return SqlServerErrorKind.Other;
            }
        }
    }
}
