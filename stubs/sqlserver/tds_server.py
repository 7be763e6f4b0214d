#!/usr/bin/env python3
"""Stand-in for Microsoft SQL Server, for 001_NortaVio's DbHelper (no SQL Server can be had here).

Listens on 127.0.0.1 and answers the TDS 7.4 that System.Data.SqlClient sends: PRELOGIN (encryption
not supported, so LOGIN7 comes in clear), LOGIN7, SQL batches, RPC calls (sp_executesql with parameters
and stored procedures by name) and the bulk load of SqlBulkCopy. Statements run for real on SQLite
(Python's sqlite3); only the T-SQL forms DbHelper sends are translated (scope_identity(), TOP n,
IF [NOT] EXISTS (...) ... ELSE ...). The procedures TruncateResultsImport, TruncateAlarmsImport,
MergeResults and MergeAlarms are done here in SQLite, as NortaVio.sql does them in T-SQL.
On start the database file is created from 001_NortaVio/sql/NortaVio.sql if it does not exist.
Any user name and password are accepted.

    python3 stubs/sqlserver/tds_server.py [--port 1433] [--db NortaVio.sqlite3] [--schema .../NortaVio.sql]
"""
import argparse
import datetime
import os
import re
import socketserver
import sqlite3
import struct
import sys
import threading

HERE = os.path.dirname(os.path.abspath(__file__))
DEFAULT_SCHEMA = os.path.join(HERE, '..', '..', '001_NortaVio', 'sql', 'NortaVio.sql')
COLLATION = bytes([0x09, 0x04, 0xD0, 0x00, 0x34])  # SQL_Latin1_General_CP1_CI_AS
COLLATION_NAME = 'SQL_Latin1_General_CP1_CI_AS'

# TDS message types and tokens
PRELOGIN, LOGIN7, SQLBATCH, RPC, BULKLOAD, ATTENTION, REPLY = 0x12, 0x10, 0x01, 0x03, 0x07, 0x06, 0x04
DONE_MORE, DONE_ERROR, DONE_COUNT, DONE_ATTN = 0x01, 0x02, 0x10, 0x20
INTN, BITN, FLTN, DATETIMN, DATEN, DATETIME2N = 0x26, 0x68, 0x6D, 0x6F, 0x28, 0x2A
NVARCHAR, BIGVARCHAR, NCHAR, BIGCHAR, BIGVARBINARY, BIGBINARY = 0xE7, 0xA7, 0xEF, 0xAF, 0xA5, 0xAD
# fixed-length types (SqlBulkCopy sends these for NOT NULL columns): as their nullable type and size
FIXED = {0x30: (INTN, 1), 0x34: (INTN, 2), 0x38: (INTN, 4), 0x7F: (INTN, 8), 0x32: (BITN, 1),
         0x3B: (FLTN, 4), 0x3E: (FLTN, 8), 0x3A: (DATETIMN, 4), 0x3D: (DATETIMN, 8)}


class SqlError(Exception):
    def __init__(self, message, number=50000):
        super().__init__(message)
        self.number = number


# Types of values read back from SQLite columns, by declared type, so result columns keep their SQL type.
class TinyInt(int): pass
class SmallInt(int): pass
class Real(float): pass


def parse_datetime(b):
    return datetime.datetime.fromisoformat(b.decode())


sqlite3.register_adapter(datetime.datetime, lambda d: d.isoformat(' ', 'microseconds'))
sqlite3.register_converter('DATETIME2', parse_datetime)
sqlite3.register_converter('DATETIME', parse_datetime)
sqlite3.register_converter('BIT', lambda b: bool(int(b)))
sqlite3.register_converter('TINYINT', lambda b: TinyInt(int(b)))
sqlite3.register_converter('SMALLINT', lambda b: SmallInt(int(b)))
sqlite3.register_converter('REAL', lambda b: Real(float(b)))


# ---------------------------------------------------------------- database

class Database:
    def __init__(self, path, schema):
        fresh = not os.path.exists(path)
        self.conn = sqlite3.connect(path, check_same_thread=False, isolation_level=None,
                                    detect_types=sqlite3.PARSE_DECLTYPES)
        self.lock = threading.Lock()
        if fresh:
            self.create(schema)

    def create(self, schema):
        with open(schema, encoding='utf-8-sig') as f:
            batches = re.split(r'^\s*GO\s*$', f.read(), flags=re.M | re.I)
        for batch in batches:
            sql = re.sub(r'--[^\n]*', '', batch).strip()
            if not sql or re.match(r'CREATE\s+PROCEDURE', sql, re.I):
                continue  # the procedures are done in PROCEDURES below
            sql = re.sub(r'\bint\s+IDENTITY\s*\(\s*1\s*,\s*1\s*\)\s+NOT\s+NULL\s+PRIMARY\s+KEY',
                         'INTEGER PRIMARY KEY AUTOINCREMENT', sql, flags=re.I)
            self.conn.execute(sql)

    def run_batch(self, text, params):
        """Runs a batch; returns a list of results: ('rows', columns, rows) or ('count', n)."""
        out = []
        with self.lock:
            for stmt in split_statements(text):
                self.run_statement(stmt, params, out)
        return out

    def run_statement(self, stmt, params, out):
        m = re.match(r'IF\s+(NOT\s+)?EXISTS\s*\((.*?)\)\s*(.*?)\s+ELSE\s+(.*)$', stmt, re.I | re.S)
        if m:
            found = self.execute('SELECT EXISTS (' + translate(m.group(2)) + ')', params).fetchone()[0]
            self.run_statement(m.group(3) if bool(found) != bool(m.group(1)) else m.group(4), params, out)
            return
        cur = self.execute(translate(stmt), params)
        if cur.description is not None:
            out.append(('rows', [d[0] for d in cur.description], cur.fetchall()))
        else:
            out.append(('count', max(cur.rowcount, 0)))

    def execute(self, sql, params):
        try:
            return self.conn.execute(sql, params)
        except sqlite3.Error as e:
            raise SqlError(str(e))

    def table_columns(self, table):
        """(name, declared type, nullable, identity) of a table's columns."""
        cols = self.conn.execute('PRAGMA table_info([%s])' % table).fetchall()
        if not cols:
            raise SqlError("Invalid object name '%s'." % table, 208)
        return [(c[1], c[2], not c[3] and not c[5], c[5] == 1 and c[2].upper() == 'INTEGER') for c in cols]

    def bulk_insert(self, table, names, rows):
        sql = 'INSERT INTO [%s] (%s) VALUES (%s)' % (table, ', '.join('[%s]' % n for n in names),
                                                      ', '.join('?' * len(names)))
        with self.lock:
            try:
                self.conn.execute('BEGIN')
                self.conn.executemany(sql, rows)
                self.conn.execute('COMMIT')
            except sqlite3.Error as e:
                self.conn.execute('ROLLBACK')
                raise SqlError(str(e))


def split_statements(text):
    stmts = re.findall(r"(?:'[^']*'|[^;'])+", text)
    return [s.strip() for s in stmts if s.strip()]


def translate(stmt):
    """The T-SQL forms DbHelper sends, in SQLite's words."""
    stmt = re.sub(r'\bscope_identity\s*\(\s*\)', 'last_insert_rowid()', stmt, flags=re.I)
    m = re.match(r'SELECT\s+TOP\s*\(?\s*(\d+)\s*\)?\s+(.*)$', stmt, re.I | re.S)
    if m:
        stmt = 'SELECT %s LIMIT %s' % (m.group(2), m.group(1))
    return stmt


def truncate(db, table):
    db.execute('DELETE FROM %s' % table, {})
    db.execute('DELETE FROM sqlite_sequence WHERE name = ?', (table,))  # TRUNCATE restarts the identity
    return []


def merge(db, target, source, keys, values):
    """MERGE source INTO target ON keys: matched rows get the values, the rest are inserted.
    Returns one (MergeAction, ActionCount) row per action taken."""
    on = ' AND '.join('T.%s = S.%s' % (k, k) for k in keys)
    db.execute('BEGIN', {})
    try:
        updated = db.execute('UPDATE %s AS T SET %s FROM %s AS S WHERE %s' % (
            target, ', '.join('%s = S.%s' % (v, v) for v in values), source, on), {}).rowcount
        inserted = db.execute('INSERT INTO %s (%s) SELECT %s FROM %s AS S WHERE NOT EXISTS (SELECT 1 FROM %s AS T WHERE %s)' % (
            target, ', '.join(keys + values), ', '.join('S.' + c for c in keys + values), source, target, on), {}).rowcount
        db.execute('COMMIT', {})
    except SqlError:
        db.execute('ROLLBACK', {})
        raise
    rows = [(action, n) for action, n in (('INSERT', inserted), ('UPDATE', updated)) if n > 0]
    return [('rows', ['MergeAction', 'ActionCount'], rows)]


# The stored procedures of NortaVio.sql.
PROCEDURES = {
    'truncateresultsimport': lambda db: truncate(db, 'ResultsImport'),
    'truncatealarmsimport': lambda db: truncate(db, 'AlarmsImport'),
    'mergeresults': lambda db: merge(db, 'Results', 'ResultsImport', ['Id', 'Timestamp'], ['Value', 'Status']),
    'mergealarms': lambda db: merge(db, 'Alarms', 'AlarmsImport',
                                    ['DeviceId', 'LocationId', 'ResultTypeId', 'Timestamp', 'Num', 'Status'],
                                    ['Value', 'ConditionValue', 'TFunction', 'Condition', 'Duration', 'IsPlanned']),
}


# ---------------------------------------------------------------- TDS values

class Reader:
    def __init__(self, data, pos=0):
        self.data, self.pos = data, pos

    def take(self, n):
        b = self.data[self.pos:self.pos + n]
        if len(b) < n:
            raise SqlError('Incomplete TDS message.')
        self.pos += n
        return b

    def u8(self): return self.take(1)[0]
    def u16(self): return struct.unpack('<H', self.take(2))[0]
    def u32(self): return struct.unpack('<I', self.take(4))[0]
    def u64(self): return struct.unpack('<Q', self.take(8))[0]
    def more(self): return self.pos < len(self.data)

    def b_varchar(self):
        return self.take(self.u8() * 2).decode('utf-16-le')

    def type_info(self):
        t = self.u8()
        if t in FIXED:
            return FIXED[t] + (True,)
        if t in (INTN, BITN, FLTN, DATETIMN):
            return (t, self.u8())
        if t == DATEN:
            return (t, 3)
        if t == DATETIME2N:
            return (t, self.u8())  # scale
        if t in (NVARCHAR, BIGVARCHAR, NCHAR, BIGCHAR):
            size = self.u16()
            self.take(5)  # collation
            return (t, size)
        if t in (BIGVARBINARY, BIGBINARY):
            return (t, self.u16())
        raise SqlError('TDS type 0x%02X is not supported by this stand-in.' % t)

    def plp(self):
        if self.u64() == 0xFFFFFFFFFFFFFFFF:
            return None
        parts = []
        while True:
            n = self.u32()
            if n == 0:
                return b''.join(parts)
            parts.append(self.take(n))

    def value(self, ti):
        t, size = ti[:2]
        if t in (NVARCHAR, BIGVARCHAR, NCHAR, BIGCHAR, BIGVARBINARY, BIGBINARY):
            if size == 0xFFFF:
                raw = self.plp()
            else:
                n = self.u16()
                raw = None if n == 0xFFFF else self.take(n)
            if raw is None or t in (BIGVARBINARY, BIGBINARY):
                return raw
            return raw.decode('utf-16-le') if t in (NVARCHAR, NCHAR) else raw.decode('cp1252')
        n = size if len(ti) == 3 else self.u8()
        if n == 0:
            return None
        raw = self.take(n)
        if t == INTN:
            return int.from_bytes(raw, 'little', signed=n > 1)
        if t == BITN:
            return raw[0] != 0
        if t == FLTN:
            return struct.unpack('<d' if n == 8 else '<f', raw)[0]
        if t == DATETIMN:
            if n == 4:
                days, minutes = struct.unpack('<HH', raw)
                return datetime.datetime(1900, 1, 1) + datetime.timedelta(days=days, minutes=minutes)
            days, ticks = struct.unpack('<iI', raw)
            return datetime.datetime(1900, 1, 1) + datetime.timedelta(days=days, microseconds=round(ticks * 10000 / 3))
        if t == DATEN:
            return datetime.datetime(1, 1, 1) + datetime.timedelta(days=int.from_bytes(raw, 'little'))
        if t == DATETIME2N:
            units = int.from_bytes(raw[:-3], 'little')
            days = int.from_bytes(raw[-3:], 'little')
            return datetime.datetime(1, 1, 1) + datetime.timedelta(days=days, microseconds=units * 10 ** 6 // 10 ** size)


def us_varchar(s):
    b = s.encode('utf-16-le')
    return struct.pack('<H', len(s)) + b


def b_varchar(s):
    return bytes([len(s)]) + s.encode('utf-16-le')


def column_type(declared):
    """TYPE_INFO (type, size) for a declared SQLite/T-SQL column type."""
    d = declared.lower()
    size = {'tinyint': 1, 'smallint': 2, 'int': 4, 'integer': 4, 'bigint': 8}
    base = re.match(r'\w+', d).group(0) if d else ''
    if base in size:
        return (INTN, size[base])
    if base == 'bit':
        return (BITN, 1)
    if base == 'float':
        return (FLTN, 8)
    if base == 'real':
        return (FLTN, 4)
    if base == 'datetime':
        return (DATETIMN, 8)
    if base == 'datetime2':
        return (DATETIME2N, 7)
    m = re.search(r'\((\d+)\)', d)
    n = int(m.group(1)) if m else 4000
    if base in ('varchar', 'char'):
        return (BIGVARCHAR, n)
    if base in ('varbinary', 'binary'):
        return (BIGVARBINARY, n)
    return (NVARCHAR, n * 2)


def value_type(values):
    """TYPE_INFO for a result column from its values."""
    v = next((x for x in values if x is not None), None)
    if isinstance(v, bool):
        return (BITN, 1)
    if isinstance(v, TinyInt):
        return (INTN, 1)
    if isinstance(v, SmallInt):
        return (INTN, 2)
    if isinstance(v, int) or v is None:
        big = any(x is not None and not -2 ** 31 <= x < 2 ** 31 for x in values)
        return (INTN, 8 if big else 4)
    if isinstance(v, Real):
        return (FLTN, 4)
    if isinstance(v, float):
        return (FLTN, 8)
    if isinstance(v, datetime.datetime):
        return (DATETIME2N, 7)
    if isinstance(v, bytes):
        return (BIGVARBINARY, 8000)
    return (NVARCHAR, 8000)


def type_info_bytes(ti):
    t, size = ti
    if t in (NVARCHAR, BIGVARCHAR):
        return bytes([t]) + struct.pack('<H', size) + COLLATION
    if t == BIGVARBINARY:
        return bytes([t]) + struct.pack('<H', size)
    return bytes([t, size])


def value_bytes(ti, v):
    t, size = ti
    if t in (NVARCHAR, BIGVARCHAR, BIGVARBINARY):
        if v is None:
            return b'\xff\xff'
        raw = v if t == BIGVARBINARY else str(v).encode('utf-16-le' if t == NVARCHAR else 'cp1252')
        return struct.pack('<H', len(raw)) + raw
    if v is None:
        return b'\x00'
    if t == INTN:
        return bytes([size]) + int(v).to_bytes(size, 'little', signed=size > 1)
    if t == BITN:
        return b'\x01' + bytes([1 if v else 0])
    if t == FLTN:
        return bytes([size]) + struct.pack('<d' if size == 8 else '<f', float(v))
    if isinstance(v, str):
        v = datetime.datetime.fromisoformat(v)
    if t == DATETIMN:
        delta = v - datetime.datetime(1900, 1, 1)
        ticks = round((delta.seconds * 10 ** 6 + delta.microseconds) * 3 / 10000)
        return b'\x08' + struct.pack('<iI', delta.days, ticks)
    delta = v - datetime.datetime(1, 1, 1)  # DATETIME2N, scale 7
    units = (delta.seconds * 10 ** 6 + delta.microseconds) * 10
    return b'\x08' + units.to_bytes(5, 'little') + delta.days.to_bytes(3, 'little')


# ---------------------------------------------------------------- TDS tokens

def colmetadata(cols):
    """cols: list of (name, type_info, nullable, identity)."""
    out = b'\x81' + struct.pack('<H', len(cols))
    for name, ti, nullable, identity in cols:
        flags = (0x01 if nullable else 0) | (0x10 if identity else 0) | 0x08
        out += struct.pack('<IH', 0, flags) + type_info_bytes(ti) + b_varchar(name[:128])
    return out


def rows_tokens(types, rows):
    return b''.join(b'\xd1' + b''.join(value_bytes(ti, v) for ti, v in zip(types, row)) for row in rows)


def done(token, status, count=0):
    return bytes([token]) + struct.pack('<HHQ', status, 0xC1 if token != 0xFD else 0, count)


def result_tokens(results, final_token):
    """Tokens for a list of results, each closed by DONE (batch) or DONEINPROC (RPC)."""
    inner = 0xFD if final_token == 0xFD else 0xFF
    out = b''
    for i, r in enumerate(results):
        more = DONE_MORE if final_token != 0xFD or i < len(results) - 1 else 0
        if r[0] == 'rows':
            _, names, rows = r
            types = [value_type([row[i] for row in rows]) for i in range(len(names))]
            out += colmetadata([(n, t, True, False) for n, t in zip(names, types)]) + rows_tokens(types, rows)
            out += done(inner, more | DONE_COUNT, len(rows))
        elif r[0] == 'meta':
            out += colmetadata(r[1]) + done(inner, more | DONE_COUNT, 0)
        else:
            out += done(inner, more | DONE_COUNT, r[1])
    if final_token == 0xFE:
        out += b'\x79' + struct.pack('<i', 0) + done(0xFE, 0)
    elif not results:
        out += done(0xFD, 0)
    return out


def error_token(e):
    msg = str(e)
    body = struct.pack('<iBB', e.number if isinstance(e, SqlError) else 50000, 1, 16) + us_varchar(msg) \
        + b_varchar('sqlserver-standin') + b_varchar('') + struct.pack('<i', 1)
    return b'\xaa' + struct.pack('<H', len(body)) + body


def env_change(kind, new, old=b''):
    body = bytes([kind]) + new + old
    return b'\xe3' + struct.pack('<H', len(body)) + body


# ---------------------------------------------------------------- session

class Session(socketserver.BaseRequestHandler):
    db = None

    def handle(self):
        self.bulk_table = None
        while True:
            msg = self.read_message()
            if msg is None:
                return
            kind, data = msg
            if kind == PRELOGIN:
                self.send(self.prelogin())
            elif kind == LOGIN7:
                self.send(self.login(data))
            elif kind == ATTENTION:
                self.send(done(0xFD, DONE_ATTN))
            else:
                try:
                    if kind == SQLBATCH:
                        reply = self.sql_batch(data)
                    elif kind == RPC:
                        reply = self.rpc(data)
                    elif kind == BULKLOAD:
                        reply = self.bulk_load(data)
                    else:
                        raise SqlError('TDS message type 0x%02X is not supported by this stand-in.' % kind)
                except SqlError as e:
                    reply = error_token(e) + done(0xFE if kind == RPC else 0xFD, DONE_ERROR)
                self.send(reply)

    def read_exact(self, n):
        buf = b''
        while len(buf) < n:
            chunk = self.request.recv(n - len(buf))
            if not chunk:
                return None
            buf += chunk
        return buf

    def read_message(self):
        data, kind = b'', None
        while True:
            header = self.read_exact(8)
            if header is None:
                return None
            kind, status, length = header[0], header[1], struct.unpack('>H', header[2:4])[0]
            body = self.read_exact(length - 8)
            if body is None:
                return None
            data += body
            if status & 0x01:
                return kind, data

    def send(self, payload, size=4096):
        chunks = [payload[i:i + size - 8] for i in range(0, len(payload), size - 8)] or [b'']
        for i, chunk in enumerate(chunks):
            last = i == len(chunks) - 1
            header = struct.pack('>BBHHBB', REPLY, 0x01 if last else 0x00, len(chunk) + 8, 0x0033, (i + 1) % 256, 0)
            self.request.sendall(header + chunk)

    def prelogin(self):
        options = [(0x00, bytes([15, 0]) + struct.pack('>H', 2000) + b'\x00\x00'),  # VERSION 15.0.2000
                   (0x01, b'\x02'),  # ENCRYPTION: not supported
                   (0x02, b'\x00'),  # INSTOPT
                   (0x03, b''),      # THREADID
                   (0x04, b'\x00')]  # MARS off
        offset = len(options) * 5 + 1
        head, body = b'', b''
        for token, data in options:
            head += struct.pack('>BHH', token, offset + len(body), len(data))
            body += data
        return head + b'\xff' + body

    def login(self, data):
        ib, cch = struct.unpack('<HH', data[68:72])
        database = data[ib:ib + cch * 2].decode('utf-16-le') or 'master'
        ack = struct.pack('<B', 1) + bytes([0x74, 0x00, 0x00, 0x04]) + b_varchar('Microsoft SQL Server') + bytes([15, 0, 0x07, 0xD0])
        return (env_change(1, b_varchar(database), b_varchar('master'))
                + env_change(7, bytes([5]) + COLLATION, b'\x00')
                + env_change(4, b_varchar('8000'), b_varchar('4096'))
                + b'\xad' + struct.pack('<H', len(ack)) + ack
                + done(0xFD, 0))

    @staticmethod
    def skip_headers(data):
        return struct.unpack('<I', data[:4])[0]

    def sql_batch(self, data):
        text = data[self.skip_headers(data):].decode('utf-16-le')
        m = re.match(r'select @@trancount; SET FMTONLY ON select \* from (.+?) SET FMTONLY OFF exec ', text, re.I)
        if m:
            return self.bulk_metadata(unquote(m.group(1)))
        m = re.match(r'insert bulk (\S+)', text, re.I)
        if m:
            self.bulk_table = unquote(m.group(1))
            self.db.table_columns(self.bulk_table)
            return done(0xFD, 0)
        return result_tokens(self.db.run_batch(text, {}), 0xFD)

    def bulk_metadata(self, table):
        """What SqlBulkCopy asks first: @@trancount, the table's columns, and their collations."""
        cols = self.db.table_columns(table)
        meta = [(name, column_type(decl), nullable, identity) for name, decl, nullable, identity in cols]
        collations = [(i + 1, name, None, COLLATION_NAME if ti[0] in (NVARCHAR, BIGVARCHAR) else None)
                      for i, (name, ti, _, _) in enumerate(meta)]
        return result_tokens([('rows', [''], [(0,)]), ('meta', meta),
                              ('rows', ['colid', 'name', 'tds_collation_100', 'collation_name'], collations)], 0xFD)

    def rpc(self, data):
        r = Reader(data, self.skip_headers(data))
        n = r.u16()
        if n == 0xFFFF:
            proc_id = r.u16()
            if proc_id != 10:
                raise SqlError('Procedure id %d is not supported by this stand-in.' % proc_id)
            name = 'sp_executesql'
        else:
            name = r.take(n * 2).decode('utf-16-le')
        r.u16()  # option flags
        params = []
        while r.more() and r.data[r.pos] not in (0x80, 0xFF):
            pname = r.b_varchar()
            r.u8()  # status flags
            params.append((pname, r.value(r.type_info())))
        proc = name.split('.')[-1].strip('[]')
        if proc.lower() == 'sp_executesql':
            stmt = params[0][1]
            values = {p.lstrip('@'): v for p, v in params[2:]}
            return result_tokens(self.db.run_batch(stmt, values), 0xFE)
        fn = PROCEDURES.get(proc.lower())
        if fn is None:
            raise SqlError("Could not find stored procedure '%s'." % name, 2812)
        with self.db.lock:
            return result_tokens(fn(self.db), 0xFE)

    def bulk_load(self, data):
        table, self.bulk_table = self.bulk_table, None
        if table is None:
            raise SqlError('Bulk load data was not expected.', 4804)
        r = Reader(data)
        names, types, rows = [], [], []
        while r.more():
            token = r.u8()
            if token == 0x81:
                for _ in range(r.u16()):
                    r.u32()  # user type
                    r.u16()  # flags
                    types.append(r.type_info())
                    names.append(r.b_varchar())
            elif token == 0xD1:
                rows.append([r.value(ti) for ti in types])
            elif token == 0xFD:
                break  # end of the bulk rows
            else:
                raise SqlError('Unexpected token 0x%02X in bulk load.' % token)
        self.db.bulk_insert(table, names, rows)
        return done(0xFD, DONE_COUNT, len(rows))


def unquote(name):
    return name.split('.')[-1].strip().strip('[]"')


def main():
    ap = argparse.ArgumentParser(description='SQL Server stand-in (TDS on SQLite) for NortaVio.')
    ap.add_argument('--port', type=int, default=1433)
    ap.add_argument('--db', default='NortaVio.sqlite3', help='SQLite database file (created if absent)')
    ap.add_argument('--schema', default=DEFAULT_SCHEMA, help='T-SQL schema to create the database from')
    args = ap.parse_args()
    Session.db = Database(args.db, args.schema)
    socketserver.ThreadingTCPServer.allow_reuse_address = True
    socketserver.ThreadingTCPServer.daemon_threads = True
    with socketserver.ThreadingTCPServer(('127.0.0.1', args.port), Session) as server:
        print('SQL Server stand-in listening on 127.0.0.1:%d, database %s' % (args.port, os.path.abspath(args.db)), flush=True)
        try:
            server.serve_forever()
        except KeyboardInterrupt:
            pass


if __name__ == '__main__':
    main()
