#!/usr/bin/env python3
"""Plain stand-in for a measuring instrument (not the real device, not its firmware).

One instrument of a device type from the program's own device database (Database/SMA.sql as
text, or the SQLite file built from it). At start it reads that type's rows (Devices, DevGamas,
Sett_<TableSett>, Meas_<TableMeas>, MeasurementsAll, SimulationSettings, Q_Defaults,
Config_InOut) and lays out its registers from them: identity at 30001.. as DecodeDeviceInfo reads
it, settings, measurements that move from read to read, password entry/level registers, memory
info and memory parts with records, and a 128x64 display image.

It answers on 127.0.0.1:
  * TCP: Modbus RTU frames (with CRC) and Modbus TCP (MBAP header), told apart per request, on
    every --tcp port (ports 14000-14009 double 0xFF bytes as the program does there);
  * a serial pseudo-terminal (--serial PATH, the instrument end of a socat pty pair);
  * UDP discovery on --udp-port (33333): 00 00 00 1A -> 00 00 00 1B reply of 204 (or 104)
    bytes; 00 00 00 1C + MAC + RTU frames (address 0) assigns IP address / port.
Function codes 3, 4, 6, 16 and the custom 'D' (memory read / pointer seek), 'K' (key press,
reply = 1024-byte display image) and 'L' (unit 0 + 8-character serial with '?' wildcards,
wrapping 3/4/6/16).

Start: python3 stubs/instrument/instrument.py [--db SMA.sql] [--type MX350] [--tcp 5020 ...]
       [--serial /tmp/miqen2/ttyInstr] [--udp-port 33333] [--address 33] [--serial-no 00012345]
       [--pass1 AAAA --pass2 AAAA]    (see stubs/instrument/start.sh)
"""
import argparse
import datetime
import math
import os
import random
import re
import select
import socket
import socketserver
import sqlite3
import sys
import termios
import threading
import time
import tty

HERE = os.path.dirname(os.path.abspath(__file__))
DEFAULT_DB = os.path.join(HERE, '..', '..', '002_MiQen2', 'src', 'Database', 'SMA.sql')


QUIET = False


def log(*a):
    if not QUIET:
        print(time.strftime('%H:%M:%S'), *a, file=sys.stderr, flush=True)


# ----------------------------------------------------------------------------- Modbus helpers
def crc16(data):
    crc = 0xFFFF
    for b in data:
        crc ^= b
        for _ in range(8):
            crc = (crc >> 1) ^ 0xA001 if crc & 1 else crc >> 1
    return crc


def add_crc(data):
    c = crc16(data)
    return bytes(data) + bytes([c & 0xFF, c >> 8])


def crc_ok(frame):
    return len(frame) >= 4 and crc16(frame[:-2]) == frame[-2] | (frame[-1] << 8)


def w(v):
    return bytes([(v >> 8) & 0xFF, v & 0xFF])


def text_regs(text, n):
    """Text in n registers, two characters each, high byte first, padded with spaces."""
    raw = text.encode('latin-1', 'replace')[:2 * n].ljust(2 * n, b' ')
    return [raw[2 * i] << 8 | raw[2 * i + 1] for i in range(n)]


def regs_text(regs):
    return b''.join(w(r) for r in regs).decode('latin-1')


def bcd(v):
    return (v // 10) * 16 + v % 10


def unbcd(v):
    return (v >> 4) * 10 + (v & 15)


def hex_regs(hexstr, n):
    hexstr = (hexstr or '').strip()
    vals = [int(hexstr[i:i + 4], 16) for i in range(0, len(hexstr) - 3, 4)]
    return (vals + [0] * n)[:n]


# ----------------------------------------------------------------------------- device database
def open_db(path):
    with open(path, 'rb') as f:
        head = f.read(16)
    if head.startswith(b'SQLite format 3'):
        return sqlite3.connect(path)
    con = sqlite3.connect(':memory:')
    with open(path, encoding='utf-8') as f:
        con.executescript(f.read())
    return con


def rows(con, sql, *args):
    cur = con.execute(sql, args)
    names = [d[0] for d in cur.description]
    return [dict(zip(names, r)) for r in cur.fetchall()]


def table_exists(con, name):
    return con.execute("SELECT 1 FROM sqlite_master WHERE type='table' AND name=?", (name,)).fetchone()


# ----------------------------------------------------------------------------- display font
FONT = {  # 3x5, rows top to bottom, 3 bits each (bit 2 = left column)
    '0': [7, 5, 5, 5, 7], '1': [2, 6, 2, 2, 7], '2': [7, 1, 7, 4, 7], '3': [7, 1, 7, 1, 7],
    '4': [5, 5, 7, 1, 1], '5': [7, 4, 7, 1, 7], '6': [7, 4, 7, 5, 7], '7': [7, 1, 1, 2, 2],
    '8': [7, 5, 7, 5, 7], '9': [7, 5, 7, 1, 7], '.': [0, 0, 0, 0, 2], '-': [0, 0, 7, 0, 0],
    ' ': [0, 0, 0, 0, 0], ':': [0, 2, 0, 2, 0], 'A': [2, 5, 7, 5, 5], 'C': [7, 4, 4, 4, 7],
    'D': [6, 5, 5, 5, 6], 'E': [7, 4, 6, 4, 7], 'F': [7, 4, 6, 4, 4], 'G': [7, 4, 5, 5, 7],
    'H': [5, 5, 7, 5, 5], 'I': [7, 2, 2, 2, 7], 'K': [5, 5, 6, 5, 5], 'L': [4, 4, 4, 4, 7],
    'M': [5, 7, 7, 5, 5], 'N': [6, 5, 5, 5, 5], 'O': [7, 5, 5, 5, 7], 'P': [7, 5, 7, 4, 4],
    'R': [6, 5, 6, 5, 5], 'S': [7, 4, 7, 1, 7], 'T': [7, 2, 2, 2, 2], 'U': [5, 5, 5, 5, 7],
    'V': [5, 5, 5, 5, 2], 'W': [5, 5, 7, 7, 5], 'X': [5, 5, 2, 5, 5], 'Z': [7, 1, 2, 4, 7],
}


class Display:
    """128x64 monochrome image; text drawn with a 3x5 font at double size."""

    def __init__(self):
        self.px = [[0] * 128 for _ in range(64)]

    def text(self, x, y, s):
        for ch in s.upper():
            for r, bits in enumerate(FONT.get(ch, FONT[' '])):
                for c in range(3):
                    if bits & (4 >> c):
                        for dy in range(2):
                            for dx in range(2):
                                xx, yy = x + 2 * c + dx, y + 2 * r + dy
                                if 0 <= xx < 128 and 0 <= yy < 64:
                                    self.px[yy][xx] = 1
            x += 8

    def frame(self):
        """8 bands of 128 column bytes, as MBkeyLCD and DecodeImage turn them into the picture:
        bit 7 of a byte is the top line of its band, and the last byte is the leftmost column."""
        out = bytearray(1024)
        for band in range(8):
            for col in range(128):
                v = 0
                for bit in range(8):
                    if self.px[band * 8 + bit][col]:
                        v |= 0x80 >> bit
                out[band * 128 + 127 - col] = v
        return bytes(out)


# ----------------------------------------------------------------------------- memory parts
PART_TYPE = {1: 1, 2: 1, 3: 1, 4: 1, 5: 2, 6: 3, 8: 4}   # part number -> 1 recorder, 2 alarms, 3 anomalies, 4 quality
DIVISION_REG = {1: 0, 2: 1, 6: 2, 8: 3, 5: 4}           # part number -> register of the memory division M_Div


def stamp7(t, flag=False):
    """4-byte record time stamp (DecodeMemoryDate7 / DecodeMemoryDateTime7)."""
    secs = t.hour * 3600 + t.minute * 60 + t.second
    msw = ((1 if flag else 0) << 15) | (((t.year - 2000) % 16) << 10) | (t.month << 6) | (t.day << 1) | (secs >> 16)
    return w(secs & 0xFFFF) + w(msw)


def stamp_key(rec4):
    """32-bit comparison key of a record time stamp, interruption flag removed."""
    lsw = rec4[0] << 8 | rec4[1]
    msw = (rec4[2] << 8 | rec4[3]) & 0x7FFF
    return msw << 16 | lsw


class Part:
    def __init__(self, number, ptype, records, rec_size, interval):
        self.number, self.type, self.records, self.rec_size, self.interval = number, ptype, records, rec_size, interval
        self.data = bytearray(records * rec_size)
        self.write_pos = 0
        self.used = 0
        self.roll = False

    def append(self, rec):
        rec = bytes(rec).ljust(self.rec_size, b'\0')[:self.rec_size]
        p = self.write_pos * self.rec_size
        self.data[p:p + self.rec_size] = rec
        self.write_pos += 1
        if self.write_pos >= self.records:
            self.write_pos = 0
            self.roll = True
        self.used = min(self.used + 1, self.records)

    def read(self, start_rec, nbytes):
        p = (start_rec % max(self.records, 1)) * self.rec_size
        out = bytes(self.data[p:p + nbytes])
        if len(out) < nbytes:            # a read past the end continues at the start of the ring
            out += bytes(self.data[:nbytes - len(out)])
        return out

    def pointer(self, key):
        """Index of the oldest record written on or after the date key; the write position if none."""
        n = self.records if self.roll else self.write_pos
        order = [(self.write_pos + i) % self.records for i in range(n)] if self.roll else list(range(n))
        for i in order:
            rec = self.data[i * self.rec_size:i * self.rec_size + 4]
            if stamp_key(rec) >= key:
                return i
        return self.write_pos

    def format(self):
        self.data = bytearray(len(self.data))
        self.write_pos = self.used = 0
        self.roll = False


# ----------------------------------------------------------------------------- the instrument
class Instrument:
    def __init__(self, args):
        self.lock = threading.RLock()
        self.args = args
        con = open_db(args.db)
        devs = rows(con, 'SELECT * FROM Devices')
        if args.type:
            devs = [d for d in devs if d['TypeOM'] == args.type]
        if not devs:
            sys.exit('device type not in the database: %s' % args.type)
        self.dev = devs[0]
        self.type = self.dev['TypeOM']
        self.gama = rows(con, 'SELECT * FROM DevGamas WHERE Gama=?', self.dev['Gama'])[0]
        self.regs = {}
        self.serial = args.serial_no
        self.address = args.address
        self.mac = bytes([0x02, 0x00, 0x00, 0x4D, 0x51, 0x32])
        self.clock_offset = datetime.timedelta(0)
        self.level = 0                   # password level now unlocked
        self.last_access = time.time()
        self.page = 0
        self.meas = {}                   # register -> base value (measurement registers)
        self.settings = {}               # key -> row
        self.reg_owner = {}              # register -> setting row
        self.dynamic = {}                # register -> function returning the value
        self.net_changed = False

        # identity 30001..30013 (type text, serial, software and hardware version)
        type_len = self.gama['Type_Len'] or 4
        for i, v in enumerate(text_regs(self.dev['Type'] or self.type, type_len)):
            self.regs[30001 + i] = v
        for i, v in enumerate(text_regs(self.serial, self.gama['SerN_Len'] or 4)):
            self.regs[self.gama['SerN_Reg'] + i] = v
        self.regs[self.gama['VerS_Reg']] = args.sw_version
        self.regs.setdefault(self.gama['VerS_Reg'] + 1, args.hw_version)
        for r in range(30001, 30014):
            self.regs.setdefault(r, 0)
        if self.gama['Active_Port']:
            self.regs[self.gama['Active_Port']] = 1    # port 1 is the active one: Comm_Reg1 holds its settings

        # settings of this type, with defaults from the database
        tsett = 'Sett_' + self.dev['TableSett']
        sim = {}
        if table_exists(con, 'SimulationSettings'):
            sim = {r['Key']: r['Hex'] for r in rows(con, 'SELECT * FROM SimulationSettings WHERE TableMeas=?', self.dev['TableMeas'])}
        qdef = {}
        if table_exists(con, 'Q_Defaults'):
            qdef = {r['Key']: r['Default_0'] for r in rows(con, 'SELECT * FROM Q_Defaults')}
        io = {}
        if table_exists(con, 'Config_InOut'):
            io = {r['RegName']: int(r['Value'] or 0) for r in rows(con, 'SELECT * FROM Config_InOut WHERE Type=?', self.dev['TableIO_Config'])}
        for s in rows(con, 'SELECT * FROM "%s" WHERE "%s"=1 ORDER BY "Index"' % (tsett, self.type)):
            self.settings[s['Key']] = s
            start, n = int(s['Start']), int(s['Len'] or 1)
            for i in range(n):
                self.reg_owner.setdefault(start + i, s)
            if start >= 30001 and start <= 30013:
                continue
            if s['Key'] in sim:
                vals = hex_regs(sim[s['Key']], n)
            elif s['Key'] in qdef:
                vals = hex_regs(qdef[s['Key']], n)
            elif s['Key'] in io:
                vals = [io[s['Key']]] + [0] * (n - 1)
            elif s['DecReg'] == 'Str':
                vals = text_regs('', n)
            else:
                vals = [int(s['Min'] or 0)] * n
            for i, v in enumerate(vals):
                self.regs.setdefault(start + i, v & 0xFFFF)
        self.defaults_by_key()

        # measurements: the registers the measurement table maps, moving around their simulation values
        tmeas = 'Meas_' + self.dev['TableMeas']
        if table_exists(con, tmeas):
            sims = {r['Koda']: r for r in rows(con, 'SELECT * FROM MeasurementsAll')}
            for m in rows(con, 'SELECT * FROM "%s" WHERE "%s" IS NOT NULL AND Start>0' % (tmeas, self.type)):
                base = sims.get(m['Koda'], {})
                vals = hex_regs(base.get('SimValue1') or '', int(m['Len'] or 1))
                for i, v in enumerate(vals):
                    self.meas[int(m['Start']) + i] = (v, m['DecValue'])

        # memory parts from the MemoryInfo rows
        self.parts = {}
        if self.dev['Memory'] in (1, 2):
            self.build_memory()
        self.dynamic_registers()
        log('instrument %s serial %s address %d, %d settings, %d measurement registers, parts %s'
            % (self.type, self.serial, self.address, len(self.settings), len(self.meas), sorted(self.parts)))

    # -- settings that must agree with other parts of the stand-in
    def setting(self, key):
        return self.settings.get(key)

    def put(self, key, vals):
        s = self.setting(key)
        if s:
            for i, v in enumerate(vals[:int(s['Len'] or 1)]):
                self.regs[int(s['Start']) + i] = v & 0xFFFF

    def defaults_by_key(self):
        a = self.args
        comm = self.gama.get('Comm_Reg1') or 0
        if comm:                                   # port 1: address, baud index, stop bits, parity, data bits
            addr_reg = comm + (1 if self.gama['Comm_Type'] == 1 else 0)
            self.regs[addr_reg] = self.address
            if self.gama['Comm_Type'] != 1:
                for i, v in enumerate([6, 0, 0, 0]):
                    self.regs[comm + 1 + i] = v
        self.put('K_Adr_IP', [127 << 8 | 0, 0 << 8 | 1])
        self.put('K_Port_IP', [a.tcp[0] if a.tcp else 502])
        for key, text in (('S_Desc5', a.description), ('S_Desc1', a.location)):
            s = self.setting(key)
            if s:
                self.put(key, text_regs(text, int(s['Len'])))
        pw = [s for s in self.settings.values() if s['DecText'] == 'Password']
        for s, p in zip(sorted(pw, key=lambda s: s['PwdLevel'] or 0), (a.pass1, a.pass2)):
            self.put(s['Key'], text_regs(p, int(s['Len'])))
        if self.setting('M_Count_A'):
            self.put('M_Count_A', [4])
            for i in range(1, 5):
                self.put('M_Rec_A%d' % i, [i, 0])
        self.put('Q_Period', [1])

    # -- memory
    def build_memory(self):
        now = self.now()
        nrec = {1: 2000, 2: 200, 3: 200, 4: 60}
        for key in self.settings:
            m = re.match(r'Part_Type(\d+)$', key)
            if not m:
                continue
            n = int(m.group(1))
            ptype = PART_TYPE.get(n)
            if not ptype:
                continue
            if ptype == 1:
                cnt = self.reg_of('M_Count_' + chr(64 + n), 0)
                size, interval = 4 + 2 * cnt, self.reg_of('M_Time_' + chr(64 + n), 0) or 15
            elif ptype == 2:
                size, interval = 6, 0
            elif ptype == 3:
                size, interval = 10, 0
            else:
                size, interval = 164, 10080
            part = Part(n, ptype, self.division_records(n, size) or nrec[ptype], size, interval)
            self.parts[n] = part
            rnd = random.Random(n)
            if ptype == 1:                         # 7 days at its interval (M_Time), values in % of nominal * 100
                t0 = (now - datetime.timedelta(days=7)).replace(minute=0, second=0, microsecond=0)
                t = t0
                while t <= now:
                    vals = b''.join(w(int(10000 + 300 * math.sin(t.hour / 24 * 2 * math.pi + i) + rnd.randint(-50, 50)) & 0xFFFF)
                                    for i in range(cnt))
                    part.append(stamp7(t) + vals)
                    t += datetime.timedelta(minutes=interval)
            elif ptype == 2:                       # alarm on / off pairs
                t = now - datetime.timedelta(days=6)
                for i in range(12):
                    part.append(stamp7(t) + w(1 + i % 2))
                    t += datetime.timedelta(hours=11, minutes=rnd.randint(0, 59))
            elif ptype == 3:                       # voltage dips of 20 s (code 75), every fourth a frequency deviation (71)
                t = now - datetime.timedelta(days=5)
                for i in range(8):
                    code, value = (71, 120) if i % 4 == 3 else (75, -1000)
                    part.append(stamp7(t) + w(10) + bytes([i % 3, code]) + w(value & 0xFFFF))
                    t += datetime.timedelta(hours=13)
            else:                                  # weekly quality reports: period half, then year half
                for k in range(4, 0, -1):
                    end = (now - datetime.timedelta(weeks=k - 1)).replace(hour=0, minute=0, second=0, microsecond=0)
                    start = end - datetime.timedelta(weeks=1)
                    head = stamp7(end, True) + stamp7(start) + w(10080 // 10)   # flag set: a complete report
                    period, year = self.quality_values(rnd)
                    part.append(head.ljust(10) + period.ljust(size // 2 - 10, b'\0') + head + year.ljust(size // 2 - 10, b'\0'))
                self.running_report(now, size)

    def block_size(self):
        return self.reg_of('I_Blocks', 0) or 512

    def division_records(self, n, rec_size):
        """Records of part n by the memory division M_Div (blocks of A, B, anomalies, quality
        reports, alarms): as many whole records as fit in a block. 0 where the division has none."""
        s, i = self.setting('M_Div'), DIVISION_REG.get(n)
        blocks = self.regs.get(int(s['Start']) + i, 0) if s and i is not None else 0
        return blocks * (self.block_size() // rec_size)

    def memory_size(self):
        """Memory size in kB: the blocks of the division, else the parts' bytes."""
        s = self.setting('M_Div')
        if s:
            return sum(self.regs.get(int(s['Start']) + i, 0) for i in range(int(s['Len']))) * self.block_size() // 1024
        return sum(len(p.data) for p in self.parts.values()) // 1024

    @staticmethod
    def quality_values(rnd):
        """Period and year values of a report: frequency in % of the time within limits, then
        U1..U3 in % * 100 (the Q_Params binary positions 11, 13, 15, 17 of a half record)."""
        period = [100] + [9900 + rnd.randint(0, 100) for _ in range(3)]
        year = [100] + [9950 + rnd.randint(0, 50) for _ in range(3)]
        return b''.join(w(v) for v in period), b''.join(w(v) for v in year)

    def running_report(self, now, size):
        """30601..: the report of this week so far (start and end date T10, then the period and year
        value of each parameter in turn), as ReadFirstQualityReport reads it."""
        start = now.replace(hour=0, minute=0, second=0, microsecond=0)
        end = start + datetime.timedelta(weeks=1)
        period, year = self.quality_values(random.Random(0))
        regs = [0, 0, bcd(start.day) << 8 | bcd(start.month), start.year, bcd(end.day) << 8 | bcd(end.month), end.year, 0, 0, 0]
        for i in range(0, len(period), 2):
            regs += [period[i] << 8 | period[i + 1], year[i] << 8 | year[i + 1]]
        for i in range(size // 2 - 1):
            self.regs[30601 + i] = regs[i] if i < len(regs) else 0

    def write_sd(self, path):
        """The memory as an MMC/SD card image, in the layout clsMemory.ReadSD reads: version 1, type
        (16 characters), device clock (4 registers), start date (T10, the day of the oldest record),
        part count, records (4 bytes) and record size (2 bytes) of parts 1..8, 56 bytes of tariff
        settings, the Memory settings (count, then per read index: index, first register, byte count,
        registers), then each part: its number and all its records."""
        with self.lock:
            clock = [self.read(int(self.setting('RTClock')['Start']) + i) for i in range(4)]
            used = [p for p in self.parts.values() if p.used]
            first = min((p.data[(p.write_pos if p.roll else 0) * p.rec_size:][:4] for p in used), key=stamp_key, default=None)
            t = self.now()
            if first:
                msw = (first[2] << 8 | first[3]) & 0x7FFF
                t = datetime.date(2000 + (msw >> 10 & 15) + 16 * ((t.year - 2000) // 16), msw >> 6 & 15, msw >> 1 & 31)
            out = w(1) + (self.dev['Type'] or self.type).encode('latin-1').ljust(16)[:16] + b''.join(w(v) for v in clock)
            out += w(bcd(t.day) << 8 | bcd(t.month)) + w(t.year) + w(len(self.parts))
            out += b''.join((self.parts[n].records if n in self.parts else 0).to_bytes(4, 'big') for n in range(1, 9))
            out += b''.join(w(self.parts[n].rec_size if n in self.parts else 0) for n in range(1, 9)) + bytes(56)
            blocks = {}
            for st in self.settings.values():
                if st['Memo'] and st['GroupKey'] != 'MemoryInfo' and st['Rindex']:
                    lo, hi = int(st['Start']), int(st['Start']) + max(int(st['Len'] or 1), 1) - 1
                    a, b = blocks.get(st['Rindex'], (lo, hi))
                    blocks[st['Rindex']] = (min(a, lo), max(b, hi))
            out += w(len(blocks))
            for idx, (lo, hi) in sorted(blocks.items()):
                out += w(idx) + w(lo) + w(2 * (hi - lo + 1)) + b''.join(w(self.read(r)) for r in range(lo, hi + 1))
            for n, p in sorted(self.parts.items()):
                out += w(n) + bytes(p.data)
        with open(path, 'wb') as f:
            f.write(out)
        log('SD card image %s' % path)

    def reg_of(self, key, default):
        s = self.setting(key)
        return self.regs.get(int(s['Start']), default) if s else default

    def now(self):
        return datetime.datetime.now() + self.clock_offset

    def dynamic_registers(self):
        d = self.dynamic

        def clock_regs(start, tfun):
            d[start] = lambda: bcd(tfun().second)
            d[start + 1] = lambda: bcd(tfun().minute) << 8 | bcd(tfun().hour)
            d[start + 2] = lambda: bcd(tfun().day) << 8 | bcd(tfun().month)
            d[start + 3] = lambda: tfun().year

        for key in ('RTClock', 'S_DateTime'):
            s = self.setting(key)
            if s:
                clock_regs(int(s['Start']), self.now)
        if self.gama['Pass_Read']:
            d[self.gama['Pass_Read']] = lambda: self.level
        d[40202] = lambda: self.address          # the program reads the Modbus address here ('L' frame, CheckAddress)

        def part_regs(n, p):
            pairs = {'Part_Type': lambda: p.type, 'Records': lambda: p.records, 'Rec_Size': lambda: p.rec_size,
                     'Interval': lambda: p.interval, 'Write_Pos': lambda: p.write_pos, 'Used': lambda: p.used}
            for name, f in pairs.items():
                s = self.setting('%s%d' % (name, n))
                if not s:
                    continue
                start, ln = int(s['Start']), int(s['Len'] or 1)
                if ln == 2:
                    d[start] = lambda f=f: (f() >> 16) & 0xFFFF
                    d[start + 1] = lambda f=f: f() & 0xFFFF
                else:
                    d[start] = lambda f=f: f() & 0xFFFF

        for n, p in self.parts.items():
            part_regs(n, p)
        s = self.setting('Roll')
        if s:
            d[int(s['Start'])] = lambda: sum(1 << (n - 1) for n, p in self.parts.items() if p.roll)
        for key in ('Memo_Size', 'M_Memory'):
            s = self.setting(key)
            if s:
                d[int(s['Start'])] = self.memory_size
        for key in ('Block_Size', 'I_Blocks'):
            s = self.setting(key)
            if s:
                self.regs[int(s['Start'])] = self.block_size()
        s = self.setting('ReadingDate')
        if s:
            t = self.now() - datetime.timedelta(days=30)
            st = int(s['Start'])
            self.regs.update({st: bcd(t.second), st + 1: bcd(t.minute) << 8 | bcd(t.hour),
                              st + 2: bcd(t.day) << 8 | bcd(t.month), st + 3: t.year})

    # -- register access
    def read(self, reg):
        if reg in self.dynamic:
            return self.dynamic[reg]() & 0xFFFF
        if reg in self.meas:
            base, dec = self.meas[reg]
            signed = base - 0x10000 if base >= 0x8000 else base
            span = max(1, abs(signed) // 200)
            return (signed + random.randint(-span, span)) & 0xFFFF
        return self.regs.get(reg, 0)

    def write_allowed(self, reg):
        if reg in (self.gama['Pass_Write'], self.gama['Pass_Write'] + 1):
            return True
        s = self.reg_owner.get(reg)
        need = int(s['PwdLevel'] or 0) if s else 0
        if reg == self.dev['SaveCommandReg'] or reg == self.gama['Memory_Clear']:
            need = max(need, 1)
        return self.level >= need

    def write(self, reg, values):
        """Writes registers reg.. ; returns False when the password level does not allow it."""
        regs = range(reg, reg + len(values))
        if not all(self.write_allowed(r) for r in regs):
            log('write %d x%d refused at password level %d' % (reg, len(values), self.level))
            return False
        for r, v in zip(regs, values):
            self.regs[r] = v & 0xFFFF
        self.after_write(reg, values)
        return True

    def after_write(self, reg, values):
        g, d = self.gama, self.dev
        end = reg + len(values)
        pw = g['Pass_Write']
        if reg <= pw < end:
            self.password_entered(regs_text([self.regs.get(pw + i, 0x2020) for i in range(2)]))
        s = self.setting('S_DateTime')
        if s and reg <= int(s['Start']) + 3 < end:
            st = int(s['Start'])
            vals = [self.regs[st + i] for i in range(4)]
            if vals[3] not in (0, 0xFFFF):
                try:
                    t = datetime.datetime(vals[3], unbcd(vals[2] & 0xFF), unbcd(vals[2] >> 8), unbcd(vals[1] & 0xFF),
                                          unbcd(vals[1] >> 8), unbcd(vals[0] & 0xFF))
                    self.clock_offset = t - datetime.datetime.now()
                    log('clock set to', t)
                except ValueError:
                    pass
        if reg <= g['Memory_Clear'] < end:
            bits = self.regs[g['Memory_Clear']]
            for n, p in self.parts.items():
                if bits & (1 << (n - 1)):
                    p.format()
                    log('part %d formatted' % n)
            self.regs[g['Memory_Clear']] = 0
        s = self.setting('M_Div')
        if s and reg < int(s['Start']) + int(s['Len']) and int(s['Start']) < end:
            for n, p in self.parts.items():      # a new division re-divides the memory, erasing the parts it resizes
                records = self.division_records(n, p.rec_size)
                if records and records != p.records:
                    p.records, p.data = records, bytearray(records * p.rec_size)
                    p.format()
                    log('part %d now %d records' % (n, records))
        for n, p in self.parts.items():          # a new recorder interval applies to the records that follow
            s = self.setting('M_Time_' + chr(64 + n))
            if p.type == 1 and s and reg <= int(s['Start']) < end:
                p.interval = self.regs[int(s['Start'])]
        for n, p in self.parts.items():          # used-record counters are cleared by an official reading
            s = self.setting('Used%d' % n)
            if s and reg <= int(s['Start']) < end and values == [0] * len(values):
                p.used = 0
        comm = g.get('Comm_Reg1') or 0
        addr_reg = comm + (1 if g['Comm_Type'] == 1 else 0)
        if comm and reg <= addr_reg < end and 1 <= self.regs[addr_reg] <= 247:
            self.pending_address = self.regs[addr_reg]
        if reg <= d['SaveCommandReg'] < end:
            log('command %d at %d' % (self.regs[d['SaveCommandReg']], d['SaveCommandReg']))

    def password_entered(self, text):
        pw = sorted((s for s in self.settings.values() if s['DecText'] == 'Password'), key=lambda s: s['PwdLevel'] or 0)
        secrets = [regs_text([self.regs.get(int(s['Start']) + i, 0) for i in range(int(s['Len']))]).strip()
                   for s in pw]
        p1 = secrets[0] if secrets else 'AAAA'
        p2 = secrets[1] if len(secrets) > 1 else p1
        text = text.strip().upper()
        if p2 in ('', 'AAAA') or text == p2:
            new = 2
        elif p1 in ('', 'AAAA') or text == p1:
            new = 1
        else:
            new = 0
        if text == 'AAAA':                        # the program probes with "AAAA": it never locks
            new = max(new, self.level)
        self.level = new
        log('password entered, level now %d' % self.level)

    # -- requests (unit + PDU, without CRC / MBAP)
    def handle(self, pdu):
        with self.lock:
            if time.time() - self.last_access > self.args.lock_after:
                self.level = 0
                self.password_entered('AAAA')   # back to the level that needs no password
            self.last_access = time.time()
            self.pending_address = None
            unit, fc = pdu[0], pdu[1]
            if fc == 0x4C:                         # 'L': address 0 + serial number with wildcards
                if unit != 0 or len(pdu) < 11:
                    return None
                pat = pdu[2:10].decode('latin-1')
                if any(p != '?' and p != c for p, c in zip(pat, self.serial)):
                    return None
                rep = self.function(bytes([0]) + pdu[10:])
                if rep is None:
                    return None
                rep = bytes([0, 0x4C | (rep[1] & 0x80)]) + rep[2:]
            else:
                if unit != self.address:
                    return None
                rep = self.function(pdu)
            if self.pending_address:
                self.address = self.pending_address
                log('Modbus address now %d' % self.address)
            return rep

    def exception(self, unit, fc, code):
        return bytes([unit, fc | 0x80, code])

    def function(self, pdu):
        unit, fc, data = pdu[0], pdu[1], pdu[2:]
        if fc in (3, 4):
            start, count = data[0] << 8 | data[1], data[2] << 8 | data[3]
            if not 1 <= count <= 125:
                return self.exception(unit, fc, 3)
            base = 40000 if fc == 3 else 30000
            vals = [self.read(base + start + i) for i in range(count)]
            return bytes([unit, fc, 2 * count]) + b''.join(w(v) for v in vals)
        if fc == 6:
            addr = data[0] << 8 | data[1]
            reg = 40000 + (addr - 0x10000 if addr >= 0x8000 else addr)   # the program reaches 3xxxx with negative offsets
            if not self.write(reg, [data[2] << 8 | data[3]]):
                return self.exception(unit, fc, 4)
            return bytes([unit, fc]) + data[:4]
        if fc == 16:
            addr, count = data[0] << 8 | data[1], data[2] << 8 | data[3]
            reg = 40000 + (addr - 0x10000 if addr >= 0x8000 else addr)
            raw = data[5:5 + 2 * count]
            if len(raw) < 2 * count:
                return self.exception(unit, fc, 3)
            if not self.write(reg, [raw[2 * i] << 8 | raw[2 * i + 1] for i in range(count)]):
                return self.exception(unit, fc, 4)
            return bytes([unit, fc]) + data[:4]
        if fc == 0x44:
            return self.memory(pdu)
        if fc == 0x4B:
            return bytes([unit, fc, data[0] if data else 0]) + self.display(data[0] if data else 0)
        return self.exception(unit, fc, 1)

    def memory(self, pdu):
        unit = pdu[0]
        if self.dev['Memory'] == 1:               # SD: part 1.., 16-bit start record, 16-bit count
            part, start, count = pdu[2], pdu[3] << 8 | pdu[4], pdu[5] << 8 | pdu[6]
            p = self.parts.get(part)
            if not p:
                return self.exception(unit, 0x44, 2)
            return bytes(pdu[:7]) + p.read(start, 2 * count)
        part = self.parts.get(pdu[2] + 1)
        if not part:
            return self.exception(unit, 0x44, 2)
        start = pdu[3] << 16 | pdu[4] << 8 | pdu[5]
        if len(pdu) >= 12 and pdu[6] == 0 and pdu[7] == 1:      # pointer seek by date key
            key = pdu[8] << 24 | pdu[9] << 16 | pdu[10] << 8 | pdu[11]
            ptr = part.pointer(key)
            return bytes([unit, 0x44, pdu[2], ptr >> 16 & 0xFF, ptr >> 8 & 0xFF, ptr & 0xFF]) + bytes(pdu[6:12])
        if pdu[6] == 0xFF and len(pdu) >= 9:
            count, head = pdu[7] << 8 | pdu[8], pdu[:9]
        else:
            count, head = pdu[6], pdu[:7]
        return bytes(head) + part.read(start, 2 * count)

    def display(self, key):
        pages = [[('U1', 30101, 10), ('U2', 30102, 10), ('U3', 30103, 10)],
                 [('I1', 30104, 1000), ('I2', 30105, 1000), ('I3', 30106, 1000)],
                 [('P', 30113, 1), ('F', 30114, 100)]]
        if key in (16, 8):
            self.page = (self.page - 1) % len(pages)
        elif key:
            self.page = (self.page + 1) % len(pages)
        d = Display()
        d.text(0, 0, self.type)
        d.text(72, 0, self.now().strftime('%H:%M'))
        for i, (name, reg, div) in enumerate(pages[self.page]):
            v = self.read(reg)
            v = v - 0x10000 if v >= 0x8000 else v
            d.text(0, 16 + 14 * i, '%-3s%9.2f' % (name, v / div))
        return d.frame()

    # -- UDP discovery
    def discovery_reply(self, long_form=True):
        ip = self.ip_address()
        r = bytearray(204 if long_form else 104)
        r[3] = 0x1B
        r[4:8] = bytes(ip)
        r[20:26] = self.mac
        port = self.ip_port()
        r[26], r[27] = port & 0xFF, port >> 8
        ident = b''.join(w(self.read(30001 + i)) for i in range(13))
        r[28:54] = ident
        if long_form:
            r[55:95] = regs_text(text_regs(self.args.description, 20)).encode('latin-1')
            r[95:135] = regs_text(text_regs(self.args.location, 20)).encode('latin-1')
            r[135:137] = w(self.address)        # the Modbus address; an address of 0.0.0.0 above means DHCP
        return bytes(r)

    def ip_address(self):
        s = self.setting('K_Adr_IP')
        if not s:
            return [127, 0, 0, 1]
        a, b = self.regs[int(s['Start'])], self.regs[int(s['Start']) + 1]
        return [a >> 8, a & 0xFF, b >> 8, b & 0xFF]

    def ip_port(self):
        s = self.setting('K_Port_IP')
        return self.regs[int(s['Start'])] if s else (self.args.tcp[0] if self.args.tcp else 502)

    def assign(self, frame):
        """An RTU frame (address 0) from an assign command: 40228 IP (4 bytes), 40207 port, 40012=5 save."""
        if not crc_ok(frame) or frame[0] != 0:
            return
        fc, addr = frame[1], frame[2] << 8 | frame[3]
        with self.lock:
            if fc == 16 and addr == 228:
                ip = list(frame[7:11])
                if len(ip) == 4:
                    self.net_pending = dict(getattr(self, 'net_pending', {}), ip=ip)
            elif fc == 6 and addr == 207:
                self.net_pending = dict(getattr(self, 'net_pending', {}), port=frame[4] << 8 | frame[5])
            elif fc == 6 and addr == 12 and (frame[4] << 8 | frame[5]) == 5:
                pend = getattr(self, 'net_pending', {})
                if 'ip' in pend:
                    self.put('K_Adr_IP', [pend['ip'][0] << 8 | pend['ip'][1], pend['ip'][2] << 8 | pend['ip'][3]])
                if 'port' in pend:
                    self.put('K_Port_IP', [pend['port']])
                    start_tcp(self, pend['port'])
                self.net_pending = {}
                log('network settings saved: %s:%d' % ('.'.join(map(str, self.ip_address())), self.ip_port()))


# ----------------------------------------------------------------------------- framing
def rtu_length(buf):
    """Length of the RTU request at the start of buf, 0 if more bytes are needed, -1 if unknown."""
    if len(buf) < 2:
        return 0
    fc = buf[1]
    if fc in (3, 4, 6):
        return 8
    if fc == 16:
        return 9 + buf[6] if len(buf) >= 7 else 0
    if fc == 0x4B:
        return 5
    if fc == 0x4C:
        if len(buf) < 11:
            return 0
        inner = buf[10]
        if inner in (3, 4, 6):
            return 17
        if inner == 16:
            return 18 + buf[15] if len(buf) >= 16 else 0
        return -1
    if fc == 0x44:
        for n in (9, 11, 14):
            if len(buf) >= n and crc_ok(buf[:n]):
                return n
        return 0 if len(buf) < 14 else -1
    return -1


def next_request(buf):
    """(pdu, 'rtu'|'tcp', header, consumed) for the first request in buf, None if incomplete, or
    (None, None, None, k) to drop k bytes of noise."""
    n = rtu_length(buf)
    if n > 0 and len(buf) >= n and crc_ok(buf[:n]):
        return bytes(buf[:n - 2]), 'rtu', b'', n
    if len(buf) >= 8 and buf[2] == 0 and buf[3] == 0:
        ln = buf[4] << 8 | buf[5]
        if 2 <= ln <= 260:
            if len(buf) >= 6 + ln:
                return bytes(buf[6:6 + ln]), 'tcp', bytes(buf[:2]), 6 + ln
            return None
    if n == -1 and crc_ok(buf):                      # an unknown function: the whole burst is the frame
        return bytes(buf[:-2]), 'rtu', b'', len(buf)
    if n == 0 or (n > 0 and len(buf) < n):
        return None
    return None, None, None, 1


def wrap(reply, kind, header):
    if kind == 'tcp':
        return header + b'\0\0' + w(len(reply)) + reply
    return add_crc(reply)


def serve_stream(inst, read, write, ff_double=False, name=''):
    buf = bytearray()
    last = time.time()
    pending_ff = False
    while True:
        chunk = read()
        if chunk is None:
            return
        if chunk == b'':
            if buf and time.time() - last > 1.0:
                buf.clear()                           # a silent gap ends a broken frame
            continue
        if ff_double:                                 # 0xFF 0xFF on the wire is one 0xFF
            out = bytearray()
            for b in chunk:
                if pending_ff and b == 0xFF:
                    pending_ff = False
                    continue
                out.append(b)
                pending_ff = b == 0xFF and not pending_ff
            chunk = bytes(out)
        buf += chunk
        last = time.time()
        while buf:
            r = next_request(buf)
            if r is None:
                break
            pdu, kind, header, used = r
            del buf[:used]
            if pdu is None:
                continue
            rep = inst.handle(pdu)
            if rep is None:
                continue
            data = wrap(rep, kind, header)
            if ff_double:
                data = data.replace(b'\xff', b'\xff\xff')
            write(data)


# ----------------------------------------------------------------------------- transports
TCP_SERVERS = {}


def start_tcp(inst, port):
    if port in TCP_SERVERS:
        return

    class Handler(socketserver.BaseRequestHandler):
        def handle(self):
            sock = self.request
            sock.settimeout(0.2)

            def read():
                try:
                    d = sock.recv(4096)
                    return d if d else None
                except socket.timeout:
                    return b''
                except OSError:
                    return None
            serve_stream(inst, read, sock.sendall, 14000 <= port <= 14009, 'tcp%d' % port)

    class Server(socketserver.ThreadingTCPServer):
        allow_reuse_address = True
        daemon_threads = True

    srv = Server((inst.args.host, port), Handler)
    TCP_SERVERS[port] = srv
    threading.Thread(target=srv.serve_forever, daemon=True).start()
    log('TCP %s:%d (Modbus RTU frames and Modbus TCP)' % (inst.args.host, port))


def start_serial(inst, path):
    fd = os.open(path, os.O_RDWR | os.O_NOCTTY)
    tty.setraw(fd)
    attrs = termios.tcgetattr(fd)
    attrs[3] &= ~termios.ECHO
    termios.tcsetattr(fd, termios.TCSANOW, attrs)

    def read():
        r, _, _ = select.select([fd], [], [], 0.2)
        if not r:
            return b''
        try:
            return os.read(fd, 4096)
        except OSError:
            time.sleep(0.2)                           # the other end of the pty is not open
            return b''

    def write(data):
        os.write(fd, data)
    threading.Thread(target=serve_stream, args=(inst, read, write), daemon=True).start()
    log('serial %s (Modbus RTU)' % path)


def start_udp(inst, port):
    sock = socket.socket(socket.AF_INET, socket.SOCK_DGRAM)
    sock.setsockopt(socket.SOL_SOCKET, socket.SO_REUSEADDR, 1)
    sock.bind((inst.args.udp_host, port))

    def loop():
        while True:
            data, peer = sock.recvfrom(2048)
            if len(data) >= 4 and data[:3] == b'\0\0\0':
                if data[3] == 0x1A:
                    sock.sendto(inst.discovery_reply(not inst.args.short_udp), peer)
                elif data[3] == 0x1C and len(data) > 10 and data[4:10] == inst.mac:
                    inst.assign(data[10:])
    threading.Thread(target=loop, daemon=True).start()
    log('UDP %s:%d (discovery 0x1A, assign 0x1C)' % (inst.args.udp_host, port))


def main():
    ap = argparse.ArgumentParser(description=__doc__.split('\n')[0])
    ap.add_argument('--db', default=DEFAULT_DB, help='device database: SMA.sql text or its SQLite file')
    ap.add_argument('--type', default='', help='device type (TypeOM); default the first in the database')
    ap.add_argument('--host', default='127.0.0.1')
    ap.add_argument('--tcp', type=int, nargs='*', default=[5020], help='TCP ports')
    ap.add_argument('--serial', default='', help='instrument end of a pty pair')
    ap.add_argument('--udp-port', type=int, default=33333)
    ap.add_argument('--udp-host', default='127.0.0.1')
    ap.add_argument('--short-udp', action='store_true', help='answer discovery with the 104-byte form')
    ap.add_argument('--address', type=int, default=33)
    ap.add_argument('--serial-no', default='00012345')
    ap.add_argument('--sw-version', type=int, default=105)
    ap.add_argument('--hw-version', type=int, default=100)
    ap.add_argument('--pass1', default='AAAA', help='level 1 password, AAAA = none')
    ap.add_argument('--pass2', default='AAAA', help='level 2 password, AAAA = none')
    ap.add_argument('--lock-after', type=float, default=300, help='seconds without requests before passwords lock again')
    ap.add_argument('--description', default='Stand-in instrument')
    ap.add_argument('--location', default='127.0.0.1')
    ap.add_argument('--sd', default='', help='write the memory as an MMC/SD card image (.mmc) to this file at start')
    ap.add_argument('--quiet', action='store_true', help='no log on stderr')
    ap.add_argument('--parent', type=int, default=0, help='exit when the process with this id has ended')
    args = ap.parse_args()
    global QUIET
    QUIET = args.quiet
    inst = Instrument(args)
    inst.password_entered('AAAA')
    if args.sd:
        inst.write_sd(args.sd)
    for p in args.tcp:
        start_tcp(inst, p)
    if args.serial:
        start_serial(inst, args.serial)
    if args.udp_port:
        start_udp(inst, args.udp_port)
    print('ready', flush=True)
    try:
        while True:
            time.sleep(1)
            if args.parent:
                try:
                    os.kill(args.parent, 0)
                except ProcessLookupError:
                    break
    except KeyboardInterrupt:
        pass


if __name__ == '__main__':
    main()
