-- Stand-in for SQL Server's built-in functions, conversions and system views: the PostgreSQL
-- objects that the T-SQL translation (Translator/) relies on. The executor runs this script when
-- it starts; every statement is idempotent. Everything lives in schema sqlsrv (search_path of a
-- session: <current database>, sqlsrv, public), except the citext extension (public).

create extension if not exists citext with schema public;
create schema if not exists sqlsrv;
create schema if not exists master;

-- SQL Server reads '04/01/2024' as month/day (us_english) and 'dd/Mon/yyyy' as it is.
do $$ begin execute format('alter database %I set datestyle = %L', current_database(), 'ISO, MDY'); end $$;

-- Spellings of column names (CREATE TABLE, SELECT INTO), so that results carry CusName, not cusname.
create table if not exists sqlsrv.colnames (
    schemaname text not null,
    tablename text not null,
    lname text not null,
    spelling text not null,
    fromddl boolean not null default false,
    primary key (schemaname, tablename, lname));

-- Databases made by CREATE DATABASE (a schema each): their spelling and dbid.
create sequence if not exists sqlsrv.dbid_seq start 5;
create table if not exists sqlsrv.databases (
    name text primary key,          -- schema name (lower case)
    spelling text not null,
    dbid int not null default nextval('sqlsrv.dbid_seq'),
    crdate timestamp not null default localtimestamp(3));
insert into sqlsrv.databases (name, spelling, dbid) values ('master', 'master', 1) on conflict do nothing;

create or replace function sqlsrv.note_database(p_spelling text) returns void language sql as $$
    insert into sqlsrv.databases (name, spelling) values (lower(p_spelling), p_spelling)
    on conflict (name) do update set spelling = excluded.spelling $$;

-- After SELECT ... INTO: the spellings of the new table's columns (as written in the query, else
-- as known from other tables).
create or replace function sqlsrv.note_table(p_schema text, p_table text, p_spellings text[]) returns void language sql as $$
    insert into sqlsrv.colnames (schemaname, tablename, lname, spelling, fromddl)
    select p_schema, lower(p_table), '', p_table, false
    union all
    select p_schema, lower(p_table), a.attname,
           coalesce((select s from unnest(p_spellings) s where lower(s) = a.attname limit 1),
                    (select spelling from sqlsrv.colnames c where c.lname = a.attname order by c.fromddl desc limit 1),
                    a.attname), false
    from pg_attribute a
    where a.attrelid = (quote_ident(p_schema) || '.' || quote_ident(lower(p_table)))::regclass and a.attnum > 0 and not a.attisdropped
    on conflict (schemaname, tablename, lname) do update set spelling = excluded.spelling $$;

-- OBJECT_ID('name' | 'db.dbo.name' | 'db..name'), in the current database by default
create or replace function sqlsrv.object_id(p_name text, p_schema text) returns int language sql stable as $$
    select (c.oid::bigint % 2147483647)::int
    from (select case when x[array_length(x, 1)] like '#%' then (select nspname::text from pg_namespace where oid = pg_my_temp_schema())
                      when array_length(x, 1) >= 3 and x[array_length(x, 1) - 2] <> '' then lower(x[array_length(x, 1) - 2]) else lower(p_schema) end as s,
                 lower(x[array_length(x, 1)]) as o
          from (select string_to_array(replace(replace(p_name, '[', ''), ']', ''), '.') as x) y) z
    join pg_namespace n on n.nspname = z.s
    join pg_class c on c.relnamespace = n.oid and c.relname = z.o and c.relkind in ('r', 'v', 'p')
    union all
    select (p.oid::bigint % 2147483647)::int
    from (select case when array_length(x, 1) >= 3 and x[array_length(x, 1) - 2] <> '' then lower(x[array_length(x, 1) - 2]) else lower(p_schema) end as s,
                 lower(x[array_length(x, 1)]) as o
          from (select string_to_array(replace(replace(p_name, '[', ''), ']', ''), '.') as x) y) z
    join pg_namespace n on n.nspname = z.s
    join pg_proc p on p.pronamespace = n.oid and p.proname = z.o
    limit 1 $$;

-- ---------------------------------------------------------------------------------------------
-- Conversions as SQL Server makes them implicitly
-- ---------------------------------------------------------------------------------------------
create or replace function sqlsrv.to_datetime(text) returns timestamp language sql stable strict as $$
    select case when btrim($1) = '' then timestamp '1900-01-01' else btrim($1)::timestamp end $$;
create or replace function sqlsrv.to_datetime(timestamp) returns timestamp language sql immutable strict as $$ select $1 $$;
create or replace function sqlsrv.to_datetime(numeric) returns timestamp language sql immutable strict as $$
    select timestamp '1900-01-01' + $1 * interval '1 day' $$;
create or replace function sqlsrv.to_numeric(text) returns numeric language sql immutable strict as $$
    select case when btrim($1) = '' then 0 else btrim($1)::numeric end $$;
create or replace function sqlsrv.to_numeric(numeric) returns numeric language sql immutable strict as $$ select $1 $$;
create or replace function sqlsrv.to_numeric(double precision) returns numeric language sql immutable strict as $$ select $1::numeric $$;
create or replace function sqlsrv.to_numeric(timestamp) returns numeric language sql immutable strict as $$
    select (extract(epoch from $1 - timestamp '1900-01-01') / 86400)::numeric $$;
create or replace function sqlsrv.to_int(text) returns int language sql immutable strict as $$
    select case when btrim($1) = '' then 0 else trunc(btrim($1)::numeric)::int end $$;
create or replace function sqlsrv.to_int(numeric) returns int language sql immutable strict as $$ select trunc($1)::int $$;
create or replace function sqlsrv.to_int(double precision) returns int language sql immutable strict as $$ select trunc($1)::int $$;
create or replace function sqlsrv.to_bigint(text) returns bigint language sql immutable strict as $$
    select case when btrim($1) = '' then 0 else trunc(btrim($1)::numeric)::bigint end $$;
create or replace function sqlsrv.to_bigint(numeric) returns bigint language sql immutable strict as $$ select trunc($1)::bigint $$;
create or replace function sqlsrv.to_bigint(double precision) returns bigint language sql immutable strict as $$ select trunc($1)::bigint $$;
create or replace function sqlsrv.to_float(text) returns double precision language sql immutable strict as $$
    select case when btrim($1) = '' then 0 else btrim($1)::double precision end $$;
create or replace function sqlsrv.to_float(double precision) returns double precision language sql immutable strict as $$ select $1 $$;

-- CONVERT(datetime, text, style)
create or replace function sqlsrv.to_datetime_style(text, int) returns timestamp language sql stable strict as $$
    select case when btrim($1) = '' then timestamp '1900-01-01'
                when $2 in (3, 103, 5, 105) then to_timestamp(btrim($1), 'DD/MM/YYYY HH24:MI:SS')::timestamp
                when $2 in (1, 101) then to_timestamp(btrim($1), 'MM/DD/YYYY HH24:MI:SS')::timestamp
                when $2 in (6, 106) then to_timestamp(btrim($1), 'DD Mon YYYY HH24:MI:SS')::timestamp
                else btrim($1)::timestamp end $$;
create or replace function sqlsrv.to_datetime_style(timestamp, int) returns timestamp language sql immutable strict as $$ select $1 $$;

-- CAST/CONVERT to varchar: numbers and dates as SQL Server writes them (style 0 for datetime).
create or replace function sqlsrv.to_varchar(text) returns citext language sql immutable strict as $$ select $1::citext $$;
create or replace function sqlsrv.to_varchar(numeric) returns citext language sql immutable strict as $$ select $1::text::citext $$;
create or replace function sqlsrv.to_varchar(double precision) returns citext language sql immutable strict as $$ select $1::text::citext $$;
create or replace function sqlsrv.to_varchar(timestamp) returns citext language sql immutable strict as $$
    select to_char($1, 'Mon FMDD YYYY FMHH12:MIAM')::citext $$;

-- CONVERT(varchar, datetime, style)
create or replace function sqlsrv.convert_style(timestamp, int) returns citext language sql immutable strict as $$
    select (case $2
        when 1 then to_char($1, 'MM/DD/YY') when 101 then to_char($1, 'MM/DD/YYYY')
        when 3 then to_char($1, 'DD/MM/YY') when 103 then to_char($1, 'DD/MM/YYYY')
        when 5 then to_char($1, 'DD-MM-YY') when 105 then to_char($1, 'DD-MM-YYYY')
        when 6 then to_char($1, 'DD Mon YY') when 106 then to_char($1, 'DD Mon YYYY')
        when 8 then to_char($1, 'HH24:MI:SS') when 108 then to_char($1, 'HH24:MI:SS')
        when 11 then to_char($1, 'YY/MM/DD') when 111 then to_char($1, 'YYYY/MM/DD')
        when 12 then to_char($1, 'YYMMDD') when 112 then to_char($1, 'YYYYMMDD')
        when 23 then to_char($1, 'YYYY-MM-DD')
        when 120 then to_char($1, 'YYYY-MM-DD HH24:MI:SS') when 121 then to_char($1, 'YYYY-MM-DD HH24:MI:SS.MS')
        else to_char($1, 'Mon FMDD YYYY FMHH12:MIAM') end)::citext $$;
create or replace function sqlsrv.convert_style(text, int) returns citext language sql immutable strict as $$ select $1::citext $$;
create or replace function sqlsrv.convert_style(numeric, int) returns citext language sql immutable strict as $$ select $1::text::citext $$;

-- ---------------------------------------------------------------------------------------------
-- ISNULL(a, b): the type of a; b converted to it ('' is 0 for numbers, 1900-01-01 for datetime)
-- ---------------------------------------------------------------------------------------------
-- (versions of this script before: polymorphic ISNULL overloads, which would make calls ambiguous)
do $$
declare f regprocedure;
begin
    for f in select p.oid::regprocedure from pg_proc p join pg_namespace n on n.oid = p.pronamespace
             where n.nspname = 'sqlsrv' and p.proname = 'isnull' and 'anyelement'::regtype = any (p.proargtypes::regtype[]) loop
        execute format('drop function %s', f);
    end loop;
end $$;

do $$
declare
    t1 text; t2 text; conv text;
    types text[] := array['citext', 'text', 'timestamp', 'numeric', 'integer', 'bigint', 'smallint', 'double precision', 'real'];
begin
    foreach t1 in array types loop
        foreach t2 in array types loop
            conv := case
                when t1 = t2 then '$2'
                when t1 = 'citext' then '$2::text::citext'
                when t1 = 'text' then '$2::text'
                when t1 = 'timestamp' then 'sqlsrv.to_datetime($2)'
                when t1 = 'numeric' then 'sqlsrv.to_numeric($2)'
                when t1 = 'integer' then 'sqlsrv.to_int($2)'
                when t1 = 'bigint' then 'sqlsrv.to_bigint($2)'
                when t1 = 'smallint' then 'sqlsrv.to_int($2)::smallint'
                when t1 = 'double precision' then 'sqlsrv.to_float($2)'
                when t1 = 'real' then 'sqlsrv.to_float($2)::real' end;
            if t1 in ('timestamp', 'numeric', 'integer', 'bigint', 'smallint', 'double precision', 'real')
               and t2 in ('citext', 'text') then
                conv := replace(conv, '$2', '$2::text');
            elsif t1 = 'timestamp' and t2 <> 'timestamp' then
                conv := replace(conv, '$2', '$2::numeric');
            elsif t1 in ('numeric', 'integer', 'bigint', 'smallint', 'double precision', 'real') and t2 = 'timestamp' then
                conv := replace(conv, '$2', 'sqlsrv.to_numeric($2)');
            elsif t1 in ('integer', 'bigint', 'smallint') and t2 in ('real', 'double precision') then
                conv := replace(conv, '$2', '$2::numeric');
            elsif t1 = 'double precision' and t2 not in ('citext', 'text', 'double precision') then
                conv := '$2::double precision';
            elsif t1 = 'real' and t2 not in ('citext', 'text') then
                conv := '$2::real';
            elsif t1 = 'numeric' and t2 not in ('citext', 'text', 'timestamp') then
                conv := '$2::numeric';
            end if;
            execute format('create or replace function sqlsrv.isnull(%s, %s) returns %s language sql stable as %L',
                t1, t2, t1, 'select coalesce($1, ' || conv || ')');
        end loop;
    end loop;
end $$;
create or replace function sqlsrv.isnull(bytea, bytea) returns bytea language sql immutable as $$ select coalesce($1, $2) $$;

-- x = '' / x <> '': SQL Server converts '' to the type of x (0, 1900-01-01) and ignores trailing spaces.
create or replace function sqlsrv.isblank(text) returns boolean language sql immutable as $$ select rtrim($1) = '' $$;
create or replace function sqlsrv.isblank(citext) returns boolean language sql immutable as $$ select rtrim($1::text) = '' $$;
create or replace function sqlsrv.isblank(numeric) returns boolean language sql immutable as $$ select $1 = 0 $$;
create or replace function sqlsrv.isblank(double precision) returns boolean language sql immutable as $$ select $1 = 0 $$;
create or replace function sqlsrv.isblank(timestamp) returns boolean language sql immutable as $$ select $1 = timestamp '1900-01-01' $$;

-- ---------------------------------------------------------------------------------------------
-- Built-in functions
-- ---------------------------------------------------------------------------------------------
create or replace function sqlsrv.getdate() returns timestamp language sql volatile as $$ select clock_timestamp()::timestamp(3) $$;

create or replace function sqlsrv.datepart_name(text) returns text language sql immutable strict as $$
    select case lower($1)
        when 'yy' then 'year' when 'yyyy' then 'year' when 'year' then 'year'
        when 'qq' then 'quarter' when 'q' then 'quarter' when 'quarter' then 'quarter'
        when 'mm' then 'month' when 'm' then 'month' when 'month' then 'month'
        when 'dy' then 'dayofyear' when 'y' then 'dayofyear' when 'dayofyear' then 'dayofyear'
        when 'dd' then 'day' when 'd' then 'day' when 'day' then 'day'
        when 'wk' then 'week' when 'ww' then 'week' when 'week' then 'week'
        when 'dw' then 'weekday' when 'weekday' then 'weekday'
        when 'hh' then 'hour' when 'hour' then 'hour'
        when 'mi' then 'minute' when 'n' then 'minute' when 'minute' then 'minute'
        when 'ss' then 'second' when 's' then 'second' when 'second' then 'second'
        when 'ms' then 'millisecond' when 'millisecond' then 'millisecond'
        else lower($1) end $$;

create or replace function sqlsrv.dateadd(text, numeric, timestamp) returns timestamp language sql immutable strict as $$
    select case sqlsrv.datepart_name($1)
        when 'year' then $3 + make_interval(years => trunc($2)::int)
        when 'quarter' then $3 + make_interval(months => 3 * trunc($2)::int)
        when 'month' then $3 + make_interval(months => trunc($2)::int)
        when 'dayofyear' then $3 + make_interval(days => trunc($2)::int)
        when 'day' then $3 + make_interval(days => trunc($2)::int)
        when 'weekday' then $3 + make_interval(days => trunc($2)::int)
        when 'week' then $3 + make_interval(weeks => trunc($2)::int)
        when 'hour' then $3 + make_interval(hours => trunc($2)::int)
        when 'minute' then $3 + make_interval(mins => trunc($2)::int)
        when 'second' then $3 + make_interval(secs => trunc($2))
        when 'millisecond' then $3 + trunc($2) * interval '1 millisecond'
        end $$;
create or replace function sqlsrv.dateadd(text, numeric, text) returns timestamp language sql stable strict as $$
    select sqlsrv.dateadd($1, $2, sqlsrv.to_datetime($3)) $$;

-- DATEDIFF counts the boundaries crossed (month: calendar months, day: midnights, ...).
create or replace function sqlsrv.datediff(text, timestamp, timestamp) returns int language sql immutable strict as $$
    select (case sqlsrv.datepart_name($1)
        when 'year' then extract(year from $3) - extract(year from $2)
        when 'quarter' then (extract(year from $3) * 4 + extract(quarter from $3)) - (extract(year from $2) * 4 + extract(quarter from $2))
        when 'month' then (extract(year from $3) * 12 + extract(month from $3)) - (extract(year from $2) * 12 + extract(month from $2))
        when 'day' then $3::date - $2::date
        when 'dayofyear' then $3::date - $2::date
        when 'weekday' then $3::date - $2::date
        when 'week' then (($3::date - extract(dow from $3)::int) - ($2::date - extract(dow from $2)::int)) / 7
        when 'hour' then extract(epoch from date_trunc('hour', $3) - date_trunc('hour', $2)) / 3600
        when 'minute' then extract(epoch from date_trunc('minute', $3) - date_trunc('minute', $2)) / 60
        when 'second' then extract(epoch from date_trunc('second', $3) - date_trunc('second', $2))
        when 'millisecond' then extract(epoch from $3 - $2) * 1000
        end)::int $$;
create or replace function sqlsrv.datediff(text, text, timestamp) returns int language sql stable strict as $$
    select sqlsrv.datediff($1, sqlsrv.to_datetime($2), $3) $$;
create or replace function sqlsrv.datediff(text, timestamp, text) returns int language sql stable strict as $$
    select sqlsrv.datediff($1, $2, sqlsrv.to_datetime($3)) $$;
create or replace function sqlsrv.datediff(text, text, text) returns int language sql stable strict as $$
    select sqlsrv.datediff($1, sqlsrv.to_datetime($2), sqlsrv.to_datetime($3)) $$;

create or replace function sqlsrv.datepart(text, timestamp) returns int language sql immutable strict as $$
    select (case sqlsrv.datepart_name($1)
        when 'weekday' then extract(dow from $2) + 1
        when 'dayofyear' then extract(doy from $2)
        when 'week' then (extract(doy from $2)::int + extract(dow from date_trunc('year', $2))::int - 1) / 7 + 1
        when 'millisecond' then trunc(extract(milliseconds from $2))::int % 1000
        when 'second' then trunc(extract(second from $2))
        else date_part(sqlsrv.datepart_name($1), $2) end)::int $$;
create or replace function sqlsrv.datepart(text, text) returns int language sql stable strict as $$
    select sqlsrv.datepart($1, sqlsrv.to_datetime($2)) $$;
create or replace function sqlsrv.datename(text, timestamp) returns citext language sql immutable strict as $$
    select (case sqlsrv.datepart_name($1)
        when 'month' then to_char($2, 'FMMonth') when 'weekday' then to_char($2, 'FMDay')
        else sqlsrv.datepart($1, $2)::text end)::citext $$;

create or replace function sqlsrv.year(timestamp) returns int language sql immutable strict as $$ select extract(year from $1)::int $$;
create or replace function sqlsrv.year(text) returns int language sql stable strict as $$ select sqlsrv.year(sqlsrv.to_datetime($1)) $$;
create or replace function sqlsrv.month(timestamp) returns int language sql immutable strict as $$ select extract(month from $1)::int $$;
create or replace function sqlsrv.month(text) returns int language sql stable strict as $$ select sqlsrv.month(sqlsrv.to_datetime($1)) $$;
create or replace function sqlsrv.day(timestamp) returns int language sql immutable strict as $$ select extract(day from $1)::int $$;
create or replace function sqlsrv.day(text) returns int language sql stable strict as $$ select sqlsrv.day(sqlsrv.to_datetime($1)) $$;

create or replace function sqlsrv.len(text) returns int language sql immutable strict as $$ select length(rtrim($1)) $$;
create or replace function sqlsrv.len(numeric) returns int language sql immutable strict as $$ select length($1::text) $$;
create or replace function sqlsrv.len(double precision) returns int language sql immutable strict as $$ select length($1::text) $$;
create or replace function sqlsrv.datalength(text) returns int language sql immutable strict as $$ select octet_length($1) $$;
create or replace function sqlsrv.datalength(bytea) returns int language sql immutable strict as $$ select octet_length($1) $$;

-- CHARINDEX(find, in [, start]) under a case-insensitive collation
create or replace function sqlsrv.charindex(text, text) returns int language sql immutable strict as $$
    select strpos(lower($2), lower($1)) $$;
create or replace function sqlsrv.charindex(text, text, int) returns int language sql immutable strict as $$
    select case when strpos(lower(substr($2, greatest($3, 1))), lower($1)) = 0 then 0
                else strpos(lower(substr($2, greatest($3, 1))), lower($1)) + greatest($3, 1) - 1 end $$;
create or replace function sqlsrv.substring(text, int, int) returns citext language sql immutable strict as $$
    select case when $3 < 0 then null
                when $2 < 1 then substr($1, 1, greatest($3 + $2 - 1, 0))
                else substr($1, $2, $3) end::citext $$;
create or replace function sqlsrv.left(text, int) returns citext language sql immutable strict as $$ select left($1, $2)::citext $$;
create or replace function sqlsrv.right(text, int) returns citext language sql immutable strict as $$ select right($1, $2)::citext $$;
create or replace function sqlsrv.ltrim(text) returns citext language sql immutable strict as $$ select ltrim($1, ' ')::citext $$;
create or replace function sqlsrv.rtrim(text) returns citext language sql immutable strict as $$ select rtrim($1, ' ')::citext $$;
create or replace function sqlsrv.upper(text) returns citext language sql immutable strict as $$ select upper($1)::citext $$;
create or replace function sqlsrv.lower(text) returns citext language sql immutable strict as $$ select lower($1)::citext $$;
create or replace function sqlsrv.replace(text, text, text) returns citext language sql immutable strict as $$
    select case when $2 = '' then $1
                else regexp_replace($1, regexp_replace($2, '([\\.^$|()\[\]{}*+?])', '\\\1', 'g'),
                                    replace($3, '\', '\\'), 'gi') end::citext $$;
create or replace function sqlsrv.space(int) returns citext language sql immutable strict as $$ select repeat(' ', $1)::citext $$;
create or replace function sqlsrv.replicate(text, int) returns citext language sql immutable strict as $$ select repeat($1, $2)::citext $$;
create or replace function sqlsrv.str(double precision) returns citext language sql immutable strict as $$
    select lpad(round($1)::bigint::text, 10)::citext $$;
create or replace function sqlsrv.str(double precision, int) returns citext language sql immutable strict as $$
    select lpad(round($1)::bigint::text, $2)::citext $$;
create or replace function sqlsrv.str(double precision, int, int) returns citext language sql immutable strict as $$
    select lpad(round($1::numeric, $3)::text, $2)::citext $$;

create or replace function sqlsrv.isnumeric(text) returns int language sql immutable as $$
    select case when $1 ~ '^\s*[-+]?(\d+\.?\d*|\.\d+)([eEdD][-+]?\d+)?\s*$' or $1 ~ '^\s*[-+]?\$?\s*\d{1,3}(,\d{3})+(\.\d*)?\s*$'
                then 1 else 0 end $$;
create or replace function sqlsrv.isnumeric(numeric) returns int language sql immutable as $$ select case when $1 is null then 0 else 1 end $$;
create or replace function sqlsrv.isnumeric(double precision) returns int language sql immutable as $$ select case when $1 is null then 0 else 1 end $$;

create or replace function sqlsrv.floor(integer) returns integer language sql immutable strict as $$ select $1 $$;
create or replace function sqlsrv.floor(bigint) returns bigint language sql immutable strict as $$ select $1 $$;
create or replace function sqlsrv.ceiling(integer) returns integer language sql immutable strict as $$ select $1 $$;
create or replace function sqlsrv.ceiling(bigint) returns bigint language sql immutable strict as $$ select $1 $$;
create or replace function sqlsrv.round(integer, int) returns integer language sql immutable strict as $$ select round($1::numeric, $2)::integer $$;
create or replace function sqlsrv.round(bigint, int) returns bigint language sql immutable strict as $$ select round($1::numeric, $2)::bigint $$;
create or replace function sqlsrv.floor(numeric) returns numeric language sql immutable strict as $$ select floor($1) $$;
create or replace function sqlsrv.floor(double precision) returns double precision language sql immutable strict as $$ select floor($1) $$;
create or replace function sqlsrv.floor(text) returns numeric language sql immutable strict as $$ select floor(sqlsrv.to_numeric($1)) $$;
create or replace function sqlsrv.ceiling(numeric) returns numeric language sql immutable strict as $$ select ceil($1) $$;
create or replace function sqlsrv.ceiling(double precision) returns double precision language sql immutable strict as $$ select ceil($1) $$;
create or replace function sqlsrv.ceiling(text) returns numeric language sql immutable strict as $$ select ceil(sqlsrv.to_numeric($1)) $$;
create or replace function sqlsrv.round(numeric, int) returns numeric language sql immutable strict as $$ select round($1, $2) $$;
create or replace function sqlsrv.round(numeric, int, int) returns numeric language sql immutable strict as $$
    select case when $3 = 0 then round($1, $2) else trunc($1, $2) end $$;
create or replace function sqlsrv.round(double precision, int) returns double precision language sql immutable strict as $$ select round($1::numeric, $2)::double precision $$;
create or replace function sqlsrv.round(text, int) returns numeric language sql immutable strict as $$ select round(sqlsrv.to_numeric($1), $2) $$;
create or replace function sqlsrv.abs(text) returns numeric language sql immutable strict as $$ select abs(sqlsrv.to_numeric($1)) $$;
create or replace function sqlsrv.abs(numeric) returns numeric language sql immutable strict as $$ select abs($1) $$;
create or replace function sqlsrv.abs(double precision) returns double precision language sql immutable strict as $$ select abs($1) $$;
create or replace function sqlsrv.abs(bigint) returns bigint language sql immutable strict as $$ select abs($1) $$;
create or replace function sqlsrv.abs(int) returns int language sql immutable strict as $$ select abs($1) $$;

-- ---------------------------------------------------------------------------------------------
-- Operators SQL Server's conversions imply (found through search_path: <db>, sqlsrv, public)
-- ---------------------------------------------------------------------------------------------
-- Each row: operator, left type, right type, result type, body ($1, $2), commutator, negator.
-- varchar = varchar: case-insensitive (citext) and blind to trailing spaces; string + string;
-- string + number and string compared with number: the string becomes a number;
-- datetime +/- number: days.
do $$
declare
    r record;
    numtypes text[] := array['integer', 'bigint', 'smallint', 'numeric', 'double precision'];
    strtypes text[] := array['citext', 'text'];
    ops text[] := array['=', '<>', '<', '<=', '>', '>='];
    fname text;
    n text; s text; o text;
begin
    create temp table if not exists sqlsrv_ops (op text, l text, r text, res text, body text, com text, neg text) on commit drop;
    truncate sqlsrv_ops;
    insert into sqlsrv_ops values
        ('=', 'citext', 'citext', 'boolean', 'lower(rtrim($1::text)) = lower(rtrim($2::text))', '=', '<>'),
        ('<>', 'citext', 'citext', 'boolean', 'lower(rtrim($1::text)) <> lower(rtrim($2::text))', '<>', '='),
        ('+', 'citext', 'citext', 'citext', '($1::text || $2::text)::citext', null, null),
        ('+', 'text', 'text', 'citext', '($1 || $2)::citext', null, null),
        ('+', 'timestamp', 'numeric', 'timestamp', '$1 + $2 * interval ''1 day''', null, null),
        ('+', 'timestamp', 'integer', 'timestamp', '$1 + $2 * interval ''1 day''', null, null),
        ('-', 'timestamp', 'numeric', 'timestamp', '$1 - $2 * interval ''1 day''', null, null),
        ('-', 'timestamp', 'integer', 'timestamp', '$1 - $2 * interval ''1 day''', null, null);
    foreach s in array strtypes loop
        foreach n in array numtypes loop
            insert into sqlsrv_ops values
                ('+', s, n, 'numeric', 'sqlsrv.to_numeric($1::text) + $2', null, null),
                ('+', n, s, 'numeric', '$1 + sqlsrv.to_numeric($2::text)', null, null);
            insert into sqlsrv_ops values
                ('~~', n, s, 'boolean', '$1::text ~~ $2::text', null, null),
                ('!~~', n, s, 'boolean', '$1::text !~~ $2::text', null, null);
            foreach o in array ops loop
                insert into sqlsrv_ops values
                    (o, s, n, 'boolean', format('sqlsrv.to_numeric($1::text) %s $2', o), null, null),
                    (o, n, s, 'boolean', format('$1 %s sqlsrv.to_numeric($2::text)', o), null, null);
            end loop;
        end loop;
    end loop;
    for r in select * from sqlsrv_ops loop
        fname := format('sqlsrv.op_%s', md5(r.op || ' ' || r.l || ' ' || r.r));
        -- an older version of this script may have made it with another result type
        if exists (select 1 from pg_proc p where p.oid = to_regprocedure(format('%s(%s, %s)', fname, r.l, r.r))
                   and p.prorettype <> r.res::regtype) then
            execute format('drop function %s(%s, %s) cascade', fname, r.l, r.r);
        end if;
        execute format('create or replace function %s(%s, %s) returns %s language sql immutable strict as %L',
            fname, r.l, r.r, r.res, 'select ' || r.body);
        if not exists (select 1 from pg_operator p join pg_namespace ns on ns.oid = p.oprnamespace
                       where ns.nspname = 'sqlsrv' and p.oprname = r.op
                         and p.oprleft = r.l::regtype and p.oprright = r.r::regtype and p.oprcode <> 0) then
            execute format('create operator sqlsrv.%s (leftarg = %s, rightarg = %s, function = %s%s%s)',
                r.op, r.l, r.r, fname,
                case when r.com is not null then format(', commutator = operator(sqlsrv.%s)', r.com) else '' end,
                case when r.neg is not null then format(', negator = operator(sqlsrv.%s)', r.neg) else '' end);
        end if;
    end loop;
end $$;

-- ---------------------------------------------------------------------------------------------
-- System views (SQL Server 2000 compatibility views the program reads)
-- ---------------------------------------------------------------------------------------------
create or replace function sqlsrv.dbid_of(p_schema text) returns int language sql stable as $$
    select coalesce((select dbid from sqlsrv.databases where name = lower(p_schema)),
                    (select 32767 - (oid::bigint % 30000)::int from pg_namespace where nspname = lower(p_schema))) $$;

create or replace function sqlsrv.db_schemas() returns setof name language sql stable as $$
    select nspname from pg_namespace
    where nspname not in ('public', 'sqlsrv', 'information_schema') and nspname not like 'pg\_%' $$;

create or replace function sqlsrv.sysdatabases() returns table (
    name citext, dbid smallint, sid bytea, mode smallint, status int, status2 int, crdate timestamp,
    reserved timestamp, category int, cmptlevel smallint, filename citext, version smallint)
language sql stable as $$
    select coalesce(d.spelling, s)::citext, sqlsrv.dbid_of(s)::smallint, null::bytea, 0::smallint, 65536, 0,
           coalesce(d.crdate, timestamp '1900-01-01'), timestamp '1900-01-01', 0, 150::smallint,
           (current_setting('data_directory') || '/' || s || '.mdf')::citext, 904::smallint
    from sqlsrv.db_schemas() s left join sqlsrv.databases d on d.name = s $$;
create or replace view sqlsrv.sysdatabases as select * from sqlsrv.sysdatabases();

create or replace function sqlsrv.sysobjects(p_schema text) returns table (
    name citext, id int, xtype citext, uid smallint, info smallint, status int, base_schema_ver int,
    replinfo int, parent_obj int, crdate timestamp, ftcatid smallint, schema_ver int, stats_schema_ver int,
    type citext, userstat smallint, sysstat smallint, indexdel smallint, refdate timestamp, version int,
    deltrig int, instrig int, updtrig int, seltrig int, category int, cache smallint)
language sql stable as $$
    select o.name::citext, o.id, o.xtype::citext, 1::smallint, 0::smallint, 0, 0, 0, 0, timestamp '1900-01-01', 0::smallint, 0, 0,
           o.xtype::citext, 0::smallint, 0::smallint, 0::smallint, timestamp '1900-01-01', 0, 0, 0, 0, 0, 0, 0::smallint
    from (select coalesce((select spelling from sqlsrv.colnames cn where cn.schemaname = n.nspname and cn.tablename = c.relname and cn.lname = '' limit 1), c.relname::text) as name,
                 (c.oid::bigint % 2147483647)::int as id,
                 case c.relkind when 'v' then 'V' else 'U' end as xtype
          from pg_class c join pg_namespace n on n.oid = c.relnamespace
          where n.nspname = lower(p_schema) and c.relkind in ('r', 'v', 'p')
          union all
          select coalesce((select spelling from sqlsrv.colnames cn where cn.schemaname = n.nspname and cn.tablename = p.proname and cn.lname = '' limit 1), p.proname::text),
                 (p.oid::bigint % 2147483647)::int, 'P'
          from pg_proc p join pg_namespace n on n.oid = p.pronamespace
          where n.nspname = lower(p_schema)) o $$;
create or replace view sqlsrv.sysobjects as select * from sqlsrv.sysobjects(current_schema());

-- sysfiles: the data file (groupid 1) is the database's relations, the log file (groupid 0) the WAL;
-- size in 8 KB pages.
create or replace function sqlsrv.sysfiles(p_schema text) returns table (
    fileid smallint, groupid smallint, size int, maxsize int, growth int, status int, perf int, name citext, filename citext)
language sql stable as $$
    select 1::smallint, 1::smallint,
           (coalesce((select sum(pg_total_relation_size(c.oid)) from pg_class c join pg_namespace n on n.oid = c.relnamespace
                      where n.nspname = lower(p_schema) and c.relkind in ('r', 'm')), 0) / 8192)::int,
           -1, 10, 2, 0, (coalesce(d.spelling, lower(p_schema)))::citext,
           (current_setting('data_directory') || '/' || lower(p_schema) || '.mdf')::citext
    from (select 1) x left join sqlsrv.databases d on d.name = lower(p_schema)
    union all
    select 2::smallint, 0::smallint,
           (coalesce((select sum(w.size) from pg_ls_waldir() w), 0) / 8192)::int,
           -1, 10, 66, 0, (coalesce(d.spelling, lower(p_schema)) || '_log')::citext,
           (current_setting('data_directory') || '/pg_wal')::citext
    from (select 1) x left join sqlsrv.databases d on d.name = lower(p_schema) $$;
create or replace view sqlsrv.sysfiles as select * from sqlsrv.sysfiles(current_schema());

-- sysprocesses: the executor names each PostgreSQL session application_name =
-- 'sqlsrv|<client host name>|<current database>|<program name>|<login>'.
create or replace function sqlsrv.sysprocesses() returns table (
    spid smallint, kpid smallint, blocked smallint, waittype bytea, dbid smallint, uid smallint, cpu int,
    physical_io bigint, memusage int, login_time timestamp, last_batch timestamp, status citext,
    hostname citext, program_name citext, hostprocess citext, cmd citext, loginame citext)
language sql stable as $$
    select (a.pid % 32767)::smallint, 0::smallint, 0::smallint, null::bytea,
           coalesce(sqlsrv.dbid_of(split_part(a.application_name, '|', 3)), 0)::smallint, 1::smallint, 0, 0::bigint, 0,
           a.backend_start::timestamp, coalesce(a.query_start, a.backend_start)::timestamp,
           (case a.state when 'active' then 'runnable' else 'sleeping' end)::citext,
           split_part(a.application_name, '|', 2)::citext, split_part(a.application_name, '|', 4)::citext,
           a.pid::text::citext, upper(coalesce(split_part(a.query, ' ', 1), ''))::citext,
           split_part(a.application_name, '|', 5)::citext
    from pg_stat_activity a
    where a.application_name like 'sqlsrv|%' $$;
create or replace view sqlsrv.sysprocesses as select * from sqlsrv.sysprocesses();

-- DBCC SQLPERF(LOGSPACE): one row per database; the log is the WAL shared by all of them.
-- Log size: the WAL files; space used: the WAL written since the last checkpoint.
create or replace function sqlsrv.sqlperf_logspace() returns table (
    "Database Name" citext, "Log Size (MB)" real, "Log Space Used (%)" real, "Status" int)
language sql stable as $$
    select d.name, (w.total / 1048576.0)::real,
           (case when w.total = 0 then 0 else least(100.0, 100.0 * w.used / w.total) end)::real, 0
    from sqlsrv.sysdatabases() d,
         (select (select coalesce(sum(size), 0) from pg_ls_waldir()) as total,
                 pg_wal_lsn_diff(pg_current_wal_lsn(), (pg_control_checkpoint()).redo_lsn) as used) w
    order by d.name $$;

-- RETURN of a procedure with n result sets: the result sets whose SELECT did not run are left
-- empty, so that the call reads n of them.
create or replace function sqlsrv.proc_return(p_results int, p_value int) returns int language plpgsql as $$
begin
    for k in 1 .. p_results loop
        execute format('create temp table if not exists sqlsrv_rs_%s (sqlsrv_none int)', k);
    end loop;
    return p_value;
end $$;

-- SELECT ... INTO copies the IDENTITY property of a column taken as it is from one table.
create or replace function sqlsrv.copy_identity(p_schema text, p_table text, p_column text) returns void language plpgsql as $$
declare
    t text := format('%I.%I', p_schema, lower(p_table));
    c text := lower(p_column);
    m bigint;
begin
    execute format('alter table %s alter column %I set not null', t, c);
    execute format('alter table %s alter column %I add generated by default as identity', t, c);
    execute format('select coalesce(max(%I), 0) + 1 from %s', c, t) into m;
    perform setval(pg_get_serial_sequence(t, c), m, false);
end $$;

-- String functions given a number or a datetime: SQL Server converts it to varchar first.
do $$
declare
    t text;
    fn record;
begin
    foreach t in array array['numeric', 'double precision', 'timestamp'] loop
        for fn in select * from (values
                ('left', '%s, int', 'sqlsrv.left(sqlsrv.to_varchar($1), $2)'),
                ('right', '%s, int', 'sqlsrv.right(sqlsrv.to_varchar($1), $2)'),
                ('substring', '%s, int, int', 'sqlsrv.substring(sqlsrv.to_varchar($1), $2, $3)'),
                ('ltrim', '%s', 'sqlsrv.ltrim(sqlsrv.to_varchar($1))'),
                ('rtrim', '%s', 'sqlsrv.rtrim(sqlsrv.to_varchar($1))'),
                ('upper', '%s', 'sqlsrv.to_varchar($1)'),
                ('lower', '%s', 'sqlsrv.to_varchar($1)')) as f(name, args, body) loop
            execute format('create or replace function sqlsrv.%s(%s) returns citext language sql immutable strict as %L',
                fn.name, format(fn.args, t), 'select ' || fn.body);
        end loop;
    end loop;
end $$;
create or replace function sqlsrv.len(timestamp) returns int language sql immutable strict as $$ select length(sqlsrv.to_varchar($1)) $$;
