#!/usr/bin/env python3
"""Stand-in for Microsoft SQL Server, for this machine only: a TDS 7.4 listener on localhost port 1433
that hands the SQL which the program's SqlClient sends to SQLite, which does the real work.
Serves what TransactionDemo sends: login without TLS, SQL batches, sp_executesql calls with
nvarchar, int and float parameters, and transaction-manager begin, commit and rollback.
Usage: python3 stubs/tds.py SCHEMA.sql  (a fresh database is built from it at every start)"""
import os, socket, socketserver, sqlite3, struct, sys, tempfile, threading

DB = os.path.join(tempfile.mkdtemp(), 'northwind.db')
COLLATION = bytes([0x09, 0x04, 0xd0, 0x00, 0x34])
NVARCHAR, INTN, FLTN = 0xe7, 0x26, 0x6d
DONE, DONEPROC, DONEINPROC = 0xfd, 0xfe, 0xff
transactions = iter(range(1, 2 ** 62))


def bvarchar(text):
    return bytes([len(text)]) + text.encode('utf-16-le')


def token(kind, body):
    return bytes([kind]) + struct.pack('<H', len(body)) + body


def envchange(kind, new, old):
    return token(0xe3, bytes([kind]) + new + old)


def done(kind, status, curcmd=0, count=0):
    return struct.pack('<BHHQ', kind, status, curcmd, count)


def error(message):
    text = message.encode('utf-16-le')
    return token(0xaa, struct.pack('<iBBH', 50000, 1, 16, len(message)) + text + bvarchar('localhost') + bvarchar('') + struct.pack('<i', 1))


PRELOGIN = struct.pack('>BHHBHHB', 0, 11, 6, 1, 17, 1, 0xff) + bytes([12, 0, 0, 0, 0, 0]) + b'\x02'
LOGIN = (envchange(1, bvarchar('northwind'), bvarchar('master')) + envchange(7, b'\x05' + COLLATION, b'\x00')
         + token(0xad, b'\x01\x74\x00\x00\x04' + bvarchar('tds.py') + bytes([12, 0, 0, 0])) + done(DONE, 0))


def column_type(values):
    """Picks the TDS type of a result column from its values."""
    values = [v for v in values if v is not None]
    if values and all(isinstance(v, int) for v in values):
        return INTN, 4 if all(-2 ** 31 <= v < 2 ** 31 for v in values) else 8
    if values and all(isinstance(v, (int, float)) for v in values):
        return FLTN, 8
    return NVARCHAR, 8000


def result(description, rows):
    types = [column_type([row[i] for row in rows]) for i in range(len(description))]
    out = b'\x81' + struct.pack('<H', len(types))
    for (kind, size), column in zip(types, description):
        info = struct.pack('<H', size) + COLLATION if kind == NVARCHAR else bytes([size])
        out += struct.pack('<IHB', 0, 1, kind) + info + bvarchar(column[0])
    for row in rows:
        out += b'\xd1'
        for (kind, size), value in zip(types, row):
            if value is None:
                out += b'\xff\xff' if kind == NVARCHAR else b'\x00'
            elif kind == NVARCHAR:
                text = str(value).encode('utf-16-le')
                out += struct.pack('<H', len(text)) + text
            else:
                out += bytes([size]) + struct.pack({4: '<i', 8: '<q'}[size] if kind == INTN else '<d', value)
    return out


def parameters(data, pos):
    """Reads the RPC parameters at pos: a list of (name, value)."""
    out = []
    while pos < len(data):
        length = data[pos]
        name = data[pos + 1:pos + 1 + 2 * length].decode('utf-16-le')
        pos += 2 + 2 * length
        kind = data[pos]
        if kind == NVARCHAR:
            size, = struct.unpack_from('<H', data, pos + 8)
            pos += 10
            value = None if size == 0xffff else data[pos:pos + size].decode('utf-16-le')
            pos += 0 if size == 0xffff else size
        elif kind in (INTN, FLTN):
            size = data[pos + 2]
            formats = {1: '<B', 2: '<h', 4: '<i', 8: '<q'} if kind == INTN else {4: '<f', 8: '<d'}
            value = struct.unpack_from(formats[size], data, pos + 3)[0] if size else None
            pos += 3 + size
        else:
            raise sqlite3.NotSupportedError('parameter type 0x%02x is not served' % kind)
        out.append((name, value))
    return out


class Handler(socketserver.BaseRequestHandler):
    def handle(self):
        self.db = sqlite3.connect(DB, isolation_level=None)
        self.transaction = 0
        stream = self.request.makefile('rb')
        while True:
            data, status = b'', 0
            while not status & 1:
                head = stream.read(8)
                if len(head) < 8:
                    return self.db.close()
                kind, last, length = struct.unpack('>BBH', head[:4])
                status |= last
                data += stream.read(length - 8)
            if status & 0x08 and self.db.in_transaction:
                # reset of a pooled connection
                self.db.execute('ROLLBACK')
            try:
                reply = self.answer(kind, data)
            except sqlite3.Error as ex:
                reply = error(str(ex)) + done(DONE, 2)
            for start in range(0, len(reply), 4000):
                chunk = reply[start:start + 4000]
                self.request.sendall(struct.pack('>BBHHBB', 4, start + 4000 >= len(reply), len(chunk) + 8, 0, 1, 0) + chunk)

    def answer(self, kind, data):
        if kind == 0x12:
            return PRELOGIN
        if kind == 0x10:
            return LOGIN
        pos, = struct.unpack_from('<I', data)
        if kind == 0x01:
            return self.run(data[pos:].decode('utf-16-le'), {}, DONE)
        if kind == 0x03:
            # sp_executesql: statement, declarations, then the values
            pos += 4 if data[pos:pos + 2] == b'\xff\xff' else 2 + 2 * struct.unpack_from('<H', data, pos)[0]
            args = parameters(data, pos + 2)
            return self.run(args[0][1], {name[1:]: value for name, value in args[2:]}, DONEINPROC)
        request, = struct.unpack_from('<H', data, pos)
        if request == 5:
            self.db.execute('BEGIN')
            self.transaction = next(transactions)
            return envchange(8, b'\x08' + struct.pack('<q', self.transaction), b'\x00') + done(DONE, 0)
        if request in (7, 8):
            self.db.execute('COMMIT' if request == 7 else 'ROLLBACK')
            return envchange(request + 2, b'\x00', b'\x08' + struct.pack('<q', self.transaction)) + done(DONE, 0)
        raise sqlite3.NotSupportedError('request 0x%02x/%d is not served' % (kind, request))

    def run(self, sql, args, kind):
        statements, part = [], ''
        for piece in sql.split(';'):
            part += piece + ';'
            if sqlite3.complete_statement(part):
                statements += [part] if part.strip(' ;\r\n\t') else []
                part = ''
        out = b''
        for number, statement in enumerate(statements, 1):
            more = kind == DONEINPROC or number < len(statements)
            try:
                cursor = self.db.execute(statement.replace('SCOPE_IDENTITY()', 'last_insert_rowid()'), args)
                rows = cursor.fetchall()
            except sqlite3.Error as ex:
                out += error(str(ex)) + done(kind, 2 | (kind == DONEINPROC))
                break
            if cursor.description:
                out += result(cursor.description, rows) + done(kind, 0x10 | more, 0xc1, len(rows))
            else:
                out += done(kind, (0x10 if cursor.rowcount >= 0 else 0) | more, 0, max(cursor.rowcount, 0))
        if kind == DONEINPROC:
            return out + b'\x79' + struct.pack('<i', 0) + done(DONEPROC, 0)
        return out or done(DONE, 0)


class Server(socketserver.ThreadingTCPServer):
    allow_reuse_address = True
    daemon_threads = True


class Server6(Server):
    address_family = socket.AF_INET6


if __name__ == '__main__':
    db = sqlite3.connect(DB)
    db.executescript(open(sys.argv[1]).read())
    db.execute('PRAGMA journal_mode=WAL')
    db.close()
    threading.Thread(target=Server6(('::1', 1433), Handler).serve_forever, daemon=True).start()
    Server(('127.0.0.1', 1433), Handler).serve_forever()
