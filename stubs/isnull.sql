-- Stand-in for SQL Server's two-argument isnull on the PostgreSQL database stand-in,
-- so that the project's SQL Server queries run unchanged.
create function isnull(anycompatible, anycompatible) returns anycompatible
    as 'select coalesce($1, $2)' language sql immutable;
