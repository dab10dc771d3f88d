// Stand-in for Microsoft SQL Server (not to be had here): the types shared by the TDS front end
// (Tds*.cs) and the SQL engine over SQLite (Engine.cs and the files beside it).
using System;
using System.Collections.Generic;

namespace SqlServerStandIn
{
    /// <summary>SQL Server's types as they go on the wire.</summary>
    public enum SqlKind { Bit, TinyInt, SmallInt, Int, BigInt, Real, Float, Decimal, Money, DateTime, Date, VarChar, NVarChar, Char, NChar, Text, NText, VarBinary, UniqueIdentifier }

    /// <summary>A SQL Server type: Length in characters (-1 for max), Precision and Scale for decimal.</summary>
    public sealed record SqlType(SqlKind Kind, int Length = 0, byte Precision = 0, byte Scale = 0);

    /// <summary>A parameter of sp_executesql or of a procedure called by name. Name begins with '@'.
    /// Value is null for NULL, else bool, byte, short, int, long, float, double, decimal, DateTime, string or byte[].
    /// Default: sent with the DEFAULT flag (a client's parameter that has no value).</summary>
    public sealed record Param(string Name, SqlType Type, object? Value, bool Output = false, bool Default = false);

    public sealed record Column(string Name, SqlType Type, bool Nullable = true);

    public abstract record Result;

    /// <summary>A result set. Each value is null or the CLR type of its column's kind
    /// (bool, byte, short, int, long, float, double, decimal, DateTime, string, byte[], Guid).</summary>
    public sealed record RowSet(IReadOnlyList<Column> Columns, IReadOnlyList<object?[]> Rows) : Result;

    /// <summary>The end of one statement (DONE/DONEINPROC): Count is the rows it touched or returned; HasCount false for statements with no count (DDL, SET, DECLARE).</summary>
    public sealed record Done(long Count, bool HasCount) : Result;

    /// <summary>A procedure's RETURN value (RETURNSTATUS token), last result of a procedure call.</summary>
    public sealed record ReturnStatus(int Value) : Result;

    /// <summary>A statement failed: the front end sends an ERROR token with this number, severity and message.</summary>
    public class SqlError : Exception
    {
        public int Number { get; }
        public byte Severity { get; }
        public SqlError(string message, int number = 50000, byte severity = 16) : base(message) { Number = number; Severity = severity; }
    }
}
