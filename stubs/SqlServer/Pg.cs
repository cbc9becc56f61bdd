// Stands in for SQL Server: the functions, views and catalog look-ups it keeps in each PostgreSQL database.
using System.Collections.Concurrent;
using System.Collections.Generic;
using Npgsql;

namespace SqlServerStandIn
{
    public class ColInfo { public string PgName, Name; public bool NotNull, Identity, Key; }
    public class TableInfo { public string Name; public Dictionary<int, ColInfo> Cols = new Dictionary<int, ColInfo>(); }

    public static class Pg
    {
        static readonly string[] Setup = {
            "create table if not exists tds_procedures (name text primary key, definition text not null)",
            @"create or replace function tds_name(text) returns text language sql immutable as $$select lower(regexp_replace(regexp_replace($1, '[\[\]""]', '', 'g'), '^.*\.', ''))$$",
            "create or replace function getdate() returns timestamp language sql volatile as $$select clock_timestamp()::timestamp(3)$$",
            "create or replace function getutcdate() returns timestamp language sql volatile as $$select (clock_timestamp() at time zone 'utc')::timestamp(3)$$",
            "create or replace function sysdatetime() returns timestamp language sql volatile as $$select clock_timestamp()::timestamp$$",
            "create or replace function newid() returns uuid language sql volatile as $$select gen_random_uuid()$$",
            "create or replace function len(text) returns integer language sql immutable as $$select length(rtrim($1, ' '))$$",
            "create or replace function charindex(text, text, integer default 1) returns integer language sql immutable as $$select case when strpos(substr($2, greatest($3, 1)), $1) = 0 then 0 else strpos(substr($2, greatest($3, 1)), $1) + greatest($3, 1) - 1 end$$",
            @"create or replace function tds_unit(text) returns text language sql immutable as $$select case lower($1) when 'yy' then 'year' when 'yyyy' then 'year' when 'qq' then 'quarter' when 'q' then 'quarter'
                when 'mm' then 'month' when 'm' then 'month' when 'dy' then 'doy' when 'y' then 'doy' when 'dayofyear' then 'doy' when 'dd' then 'day' when 'd' then 'day'
                when 'wk' then 'week' when 'ww' then 'week' when 'dw' then 'dow' when 'w' then 'dow' when 'weekday' then 'dow' when 'hh' then 'hour' when 'mi' then 'minute'
                when 'n' then 'minute' when 'ss' then 'second' when 's' then 'second' when 'ms' then 'millisecond' when 'mcs' then 'microsecond' else lower($1) end$$",
            @"create or replace function dateadd(text, double precision, timestamp) returns timestamp language sql immutable as $$select case tds_unit($1)
                when 'quarter' then $3 + trunc($2) * 3 * interval '1 month' when 'doy' then $3 + trunc($2) * interval '1 day' when 'dow' then $3 + trunc($2) * interval '1 day'
                else $3 + trunc($2) * ('1 ' || tds_unit($1))::interval end$$",
            @"create or replace function datediff(text, timestamp, timestamp) returns integer language sql immutable as $$select (case tds_unit($1)
                when 'year' then date_part('year', $3) - date_part('year', $2)
                when 'quarter' then (date_part('year', $3) * 4 + date_part('quarter', $3)) - (date_part('year', $2) * 4 + date_part('quarter', $2))
                when 'month' then (date_part('year', $3) * 12 + date_part('month', $3)) - (date_part('year', $2) * 12 + date_part('month', $2))
                when 'week' then (($3::date - date_part('dow', $3)::int) - ($2::date - date_part('dow', $2)::int)) / 7
                when 'hour' then date_part('epoch', date_trunc('hour', $3) - date_trunc('hour', $2)) / 3600
                when 'minute' then date_part('epoch', date_trunc('minute', $3) - date_trunc('minute', $2)) / 60
                when 'second' then date_part('epoch', date_trunc('second', $3) - date_trunc('second', $2))
                when 'millisecond' then date_part('epoch', date_trunc('milliseconds', $3) - date_trunc('milliseconds', $2)) * 1000
                else $3::date - $2::date end)::integer$$",
            @"create or replace function datepart(text, timestamp) returns integer language sql immutable as $$select case tds_unit($1) when 'dow' then date_part('dow', $2)::int + 1
                when 'millisecond' then floor(date_part('milliseconds', $2))::int % 1000 else floor(date_part(tds_unit($1), $2))::int end$$",
            "create or replace function year(timestamp) returns integer language sql immutable as $$select date_part('year', $1)::int$$",
            "create or replace function month(timestamp) returns integer language sql immutable as $$select date_part('month', $1)::int$$",
            "create or replace function day(timestamp) returns integer language sql immutable as $$select date_part('day', $1)::int$$",
            "create or replace function datefromparts(integer, integer, integer) returns timestamp language sql immutable as $$select make_date($1, $2, $3)::timestamp$$",
            "create or replace function smalldatetimefromparts(integer, integer, integer, integer, integer) returns timestamp language sql immutable as $$select make_timestamp($1, $2, $3, $4, $5, 0)$$",
            "create or replace function scope_identity() returns numeric language plpgsql volatile as $$begin return lastval(); exception when others then return null; end$$",
            "create or replace function db_name() returns text language sql stable as $$select current_database()::text$$",
            "create or replace function db_id(text default null) returns integer language sql stable as $$select oid::int from pg_database where datname = coalesce(lower($1), current_database())$$",
            @"create or replace function object_id(text, text default null) returns integer language sql stable as $$select coalesce(
                (select c.oid::int from pg_class c join pg_namespace s on s.oid = c.relnamespace where s.nspname = 'public' and c.relname = tds_name($1)),
                (select 1000000000 + abs(hashtext(name)) % 1000000000 from tds_procedures where name = tds_name($1)))$$",
            @"create or replace function col_length(text, text) returns integer language sql stable as $$select (case when a.atttypmod > 4 then (a.atttypmod - 4) * 2 when a.attlen > 0 then a.attlen else -1 end)::int
                from pg_attribute a where a.attrelid = object_id($1) and a.attname = lower($2) and not a.attisdropped$$",
            "do $$ begin create operator + (leftarg = text, rightarg = text, function = textcat); exception when duplicate_function then null; end $$",
            // bit columns are boolean here; SQL Server compares and assigns them as numbers (flag = 1).
            "do $$ begin update pg_cast set castcontext = 'i' where castsource = 'integer'::regtype and casttarget = 'boolean'::regtype; exception when others then null; end $$",
            "create schema if not exists sys",
            @"create or replace view sys.tables as select coalesce(obj_description(c.oid, 'pg_class'), c.relname)::varchar(128) as name, c.oid::int as object_id, 'U'::varchar(2) as type
                from pg_class c join pg_namespace s on s.oid = c.relnamespace where s.nspname = 'public' and c.relkind in ('r', 'p') and c.relname <> 'tds_procedures'",
            @"create or replace view sys.views as select coalesce(obj_description(c.oid, 'pg_class'), c.relname)::varchar(128) as name, c.oid::int as object_id, 'V'::varchar(2) as type
                from pg_class c join pg_namespace s on s.oid = c.relnamespace where s.nspname = 'public' and c.relkind = 'v'",
            "create or replace view sys.procedures as select name::varchar(128) as name, 1000000000 + abs(hashtext(name)) % 1000000000 as object_id, 'P'::varchar(2) as type from tds_procedures",
            "create or replace view sys.objects as select * from sys.tables union all select * from sys.views union all select * from sys.procedures",
            @"create or replace view sys.columns as select a.attrelid::int as object_id, coalesce(col_description(a.attrelid, a.attnum), a.attname)::varchar(128) as name, a.attnum::int as column_id
                from pg_attribute a join pg_class c on c.oid = a.attrelid join pg_namespace s on s.oid = c.relnamespace where s.nspname = 'public' and a.attnum > 0 and not a.attisdropped",
            "create or replace view sys.databases as select datname::varchar(128) as name, oid::int as database_id from pg_database where not datistemplate",
        };

        static readonly HashSet<string> ready = new HashSet<string>();
        static readonly ConcurrentDictionary<string, ConcurrentDictionary<uint, TableInfo>> tables = new ConcurrentDictionary<string, ConcurrentDictionary<uint, TableInfo>>();

        /// <summary>Puts the stand-in's functions and views into the database once per process.</summary>
        public static void Prepare(NpgsqlConnection c)
        {
            lock (ready)
            {
                if (ready.Contains(c.Database)) return;
                foreach (var sql in Setup) using (var cmd = new NpgsqlCommand(sql, c)) cmd.ExecuteNonQuery();
                ready.Add(c.Database);
            }
        }

        public static void Invalidate(string db) => tables.TryRemove(db, out _);

        /// <summary>After CREATE/DROP DATABASE: a database made again under an old name needs its setup again.</summary>
        public static void Forget() { lock (ready) ready.Clear(); tables.Clear(); }

        /// <summary>Names as created, identity, key and null facts of a table's columns, cached until the next DDL.</summary>
        public static TableInfo Table(NpgsqlConnection c, uint oid)
        {
            var db = tables.GetOrAdd(c.Database, _ => new ConcurrentDictionary<uint, TableInfo>());
            if (db.TryGetValue(oid, out var t)) return t;
            t = new TableInfo();
            using (var cmd = new NpgsqlCommand(@"select a.attnum::int, a.attname::text, coalesce(col_description(c.oid, a.attnum), a.attname)::text, a.attnotnull,
                    a.attidentity <> '' or coalesce(pg_get_expr(d.adbin, d.adrelid), '') like 'nextval(%', coalesce(a.attnum = any(i.indkey), false),
                    coalesce(obj_description(c.oid, 'pg_class'), c.relname)::text
                from pg_class c join pg_attribute a on a.attrelid = c.oid left join pg_attrdef d on d.adrelid = c.oid and d.adnum = a.attnum
                left join pg_index i on i.indrelid = c.oid and i.indisprimary
                where c.oid = " + oid + " and a.attnum > 0 and not a.attisdropped", c))
            using (var r = cmd.ExecuteReader())
                while (r.Read())
                {
                    t.Name = r.GetString(6);
                    t.Cols[r.GetInt32(0)] = new ColInfo { PgName = r.GetString(1), Name = r.GetString(2), NotNull = r.GetBoolean(3), Identity = r.GetBoolean(4), Key = r.GetBoolean(5) };
                }
            return db[oid] = t;
        }
    }
}
