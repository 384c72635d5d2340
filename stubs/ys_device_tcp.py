#!/usr/bin/env python3
"""ys_device_tcp.py - STAND-IN for the YS1000-series controller reached over Ethernet.

What it is: a small TCP server on 127.0.0.1 that answers the Modbus/TCP-style frames which
009_VELNORIA/src/Communication.vb sends (framing below), so the program's communication screens can be
run on a machine without the device.  It keeps 16-bit D-registers and a byte memory (the flash
image) for as long as it runs.  The program is pointed at it by CommSetting.xml (CommType 2 =
Ethernet, Et_IP 127.0.0.1, Et_lPort = the port given here); the program's default 192.168.1.1 is
never called.

Usage:   python3 ys_device_tcp.py PORT [--table FILE] [--seconds N] [--set KEY=VALUE ...] [-v]
  PORT        TCP port on 127.0.0.1
  --table     parameter table file served by the parameter-table stand-in (stubs/yspar,
              format described at the top of stubs/yspar/yspar.c); default: yspar/YSPAR020101.txt
              beside this script.  Register numbers and start values come from its P rows.
  --seconds   stop after N seconds (default: run until killed)
  --set       override a parameter's start value, e.g. --set PNO_MODEL=2 (engineering units)
  -v          log every frame to stderr

Frame: [tid 2][pid 2][len 2 = bytes after it][unit 1][func 1][payload], all big-endian.  The reply
echoes tid, pid and unit.  Functions (payload / reply payload):
  0x41 model info  key(2) 1111/2222/3333/4444 -> value(2), four hex digits (see model_info)
  0x66 read D-reg  cnt(2) bc(1) addr(2)*cnt   -> bc(1)=cnt*2 word(2)*cnt
  0x67 write D-reg cnt(2) bc(2) (addr(2) data(2))*cnt -> cnt(2)
  0x68 read mem    0(4) addr(4) 0002 cnt(2)   -> cnt(2) data(cnt)
  0x69 write mem   0(4) addr(4) 0002 cnt(2) cnt(1) data -> 0(4) addr(4) 0002 cnt(2)
Wire register addresses are the table's 1-based register numbers minus 1; a 32-bit value at
register number R occupies wire words R-1 (high word) and R (low word).  Unknown words read 0.
Writing n to PNO_FLERASE erases flash sector n (fills 0xFF); writing n to PNO_FLCOPY copies sector
n to the next sector (its backup copy).  Both registers then read back -1 (done).  Writing
PNO_RSCOMM (RUN 0 / STOP 1 / TEST1 2 / TEST2 3) sets the reported status PNO_RSDISP to the same value.
"""
import argparse, os, socket, struct, sys, threading, time

SECTORS = {0: (0x200000, 0x4000), 1: (0x204000, 0x2000), 2: (0x206000, 0x2000), 3: (0x208000, 0x8000)}
for _n in range(4, 16):
    SECTORS[_n] = (0x210000 + (_n - 4) * 0x10000, 0x10000)


class Device:
    def __init__(self, table, overrides, verbose):
        self.words = {}          # wire address -> 16-bit word
        self.mem = {}            # byte address -> byte (unset = 0)
        self.keys = {}           # PNO_xxx -> (register number, type)
        self.verbose = verbose
        self.lock = threading.Lock()
        self.load_table(table, overrides)

    # ---- parameter table -------------------------------------------------------------------
    def load_table(self, path, overrides):
        prows, floatranges, dpsrc = [], [], {}
        with open(path, encoding='utf-8') as f:
            for line in f:
                line = line.rstrip('\r\n')
                if not line or line.startswith('#'):
                    continue
                c = line.split('\t')
                if c[0] == 'P' and len(c) >= 18:
                    prows.append(c)
                elif c[0] == 'M' and len(c) >= 5 and c[4].strip() == '0':
                    floatranges.append((int(c[1]), int(c[2])))
                elif c[0] == 'S' and len(c) >= 3:
                    dpsrc[int(c[2])] = c[1]
        values = {c[2]: c[17] for c in prows}
        values.update(overrides)
        for c in prows:
            key, typ, rfrom, rto, dp = c[2], int(c[6]), int(c[9]), int(c[10]), int(c[11])
            self.keys[key] = (rfrom, typ)
            val = values.get(key, '')
            if typ == 6:                                   # STRING, 4 characters per entry
                raw = val.encode('utf-8')
                for i, r in enumerate(range(rfrom, rto + 1, 2)):
                    chunk = raw[i * 4:i * 4 + 4].ljust(4, b'\0')
                    self.set32(r, struct.unpack('>i', chunk)[0])
                continue
            try:
                num = float(val) if val != '' else 0.0
            except ValueError:
                num = 0.0
            if typ == 4 and any(a <= rfrom <= b for a, b in floatranges):   # F32 register
                self.set32(rfrom, struct.unpack('>i', struct.pack('>f', num))[0])
                continue
            if typ in (7, 8):                              # SELECT / BIT: the selection value
                self.set32(rfrom, int(round(num)))
                continue
            if dp in (6, 7):                               # decimals from the DP-source parameter
                try:
                    dp = int(float(values.get(dpsrc.get(dp, ''), '0') or 0))
                except ValueError:
                    dp = 0
            elif dp > 5:
                dp = 0
            self.set32(rfrom, int(round(num * 10 ** dp)))

    def set32(self, regno, value):
        v = value & 0xFFFFFFFF
        self.words[regno - 1] = v >> 16
        self.words[regno] = v & 0xFFFF

    def get32(self, regno):
        v = (self.words.get(regno - 1, 0) << 16) | self.words.get(regno, 0)
        return v - (1 << 32) if v & 0x80000000 else v

    def key_value(self, key):
        return self.get32(self.keys[key][0]) if key in self.keys else 0

    # ---- functions ---------------------------------------------------------------------------
    def model_info(self, key):
        k = self.key_value
        if key == 0x1111:      # model code, usage, type, power + 1
            d = [k('PNO_MODEL'), k('PNO_USAGE'), k('PNO_TYPE'), k('PNO_POWER') + 1]
        elif key == 0x2222:    # memory card, communication, case option, hard manual
            d = [k('PNO_SCARD'), k('PNO_COMM1'), k('PNO_CASE'), k('PNO_HMAN')]
        elif key == 0x3333:    # revision
            d = [0, 1, 0, 0]
        elif key == 0x4444:    # series 4 (YS1000 series), model, model detail
            d = [4, k('PNO_MODEL'), 0, 0]
        else:
            d = [0, 0, 0, 0]
        return bytes([(d[0] & 15) << 4 | (d[1] & 15), (d[2] & 15) << 4 | (d[3] & 15)])

    def command_request(self, regno):
        # a run/stop command (PNO_RSCOMM) changes the control status the device reports (PNO_RSDISP)
        if 'PNO_RSCOMM' in self.keys and self.keys['PNO_RSCOMM'][0] == regno and 'PNO_RSDISP' in self.keys:
            self.set32(self.keys['PNO_RSDISP'][0], self.get32(regno))

    def flash_request(self, regno):
        for key in ('PNO_FLERASE', 'PNO_FLCOPY'):
            if key in self.keys and self.keys[key][0] == regno:
                n = self.get32(regno)
                if n in SECTORS:
                    start, size = SECTORS[n]
                    if key == 'PNO_FLERASE':
                        for a in range(start, start + size):
                            self.mem[a] = 0xFF
                    elif n + 1 in SECTORS and SECTORS[n + 1][1] == size:
                        dst = SECTORS[n + 1][0]
                        for i in range(size):
                            self.mem[dst + i] = self.mem.get(start + i, 0)
                self.set32(regno, -1)

    def handle(self, func, p):
        if func == 0x41:
            return self.model_info(struct.unpack('>H', p[0:2])[0])
        if func == 0x66:
            cnt = struct.unpack('>H', p[0:2])[0]
            addrs = struct.unpack('>%dH' % cnt, p[3:3 + cnt * 2])
            return bytes([(cnt * 2) & 0xFF]) + b''.join(struct.pack('>H', self.words.get(a, 0)) for a in addrs)
        if func == 0x67:
            cnt = struct.unpack('>H', p[0:2])[0]
            touched = set()
            for i in range(cnt):
                a, d = struct.unpack('>HH', p[4 + i * 4:8 + i * 4])
                self.words[a] = d
                touched.add(a | 1 if a % 2 == 0 else a)   # low word of the 32-bit entry
            for a in sorted(touched):
                self.flash_request(a)
                self.command_request(a)
            return struct.pack('>H', cnt)
        if func == 0x68:
            addr, cnt = struct.unpack('>I', p[4:8])[0], struct.unpack('>H', p[10:12])[0]
            return struct.pack('>H', cnt) + bytes(self.mem.get(addr + i, 0) for i in range(cnt))
        if func == 0x69:
            addr, cnt = struct.unpack('>I', p[4:8])[0], struct.unpack('>H', p[10:12])[0]
            for i, b in enumerate(p[13:13 + cnt]):
                self.mem[addr + i] = b
            return p[0:12]
        return None


def recv_exact(conn, n):
    buf = b''
    while len(buf) < n:
        chunk = conn.recv(n - len(buf))
        if not chunk:
            return None
        buf += chunk
    return buf


def serve_client(dev, conn):
    with conn:
        while True:
            head = recv_exact(conn, 6)
            if head is None:
                return
            length = struct.unpack('>H', head[4:6])[0]
            body = recv_exact(conn, length)
            if body is None or length < 2:
                return
            unit, func, payload = body[0], body[1], body[2:]
            with dev.lock:
                try:
                    reply = dev.handle(func, payload)
                except (struct.error, IndexError):
                    reply = None
            if reply is None:                       # Modbus exception: illegal function / data
                reply, func = bytes([1]), func | 0x80
            frame = head[0:4] + struct.pack('>HBB', len(reply) + 2, unit, func) + reply
            if dev.verbose:
                sys.stderr.write('<< %s\n>> %s\n' % ((head + body).hex(' '), frame.hex(' ')))
            conn.sendall(frame)


def main():
    here = os.path.dirname(os.path.abspath(__file__))
    ap = argparse.ArgumentParser(description='YS1000 controller stand-in (Modbus/TCP-style, loopback only)')
    ap.add_argument('port', type=int)
    ap.add_argument('--table', default=os.path.join(here, 'yspar', 'YSPAR020101.txt'))
    ap.add_argument('--seconds', type=float, default=0)
    ap.add_argument('--set', action='append', default=[], metavar='KEY=VALUE')
    ap.add_argument('-v', action='store_true')
    a = ap.parse_args()
    overrides = dict(s.split('=', 1) for s in a.set)
    dev = Device(a.table, overrides, a.v)
    srv = socket.socket(socket.AF_INET, socket.SOCK_STREAM)
    srv.setsockopt(socket.SOL_SOCKET, socket.SO_REUSEADDR, 1)
    srv.bind(('127.0.0.1', a.port))
    srv.listen(5)
    srv.settimeout(0.5)
    end = time.time() + a.seconds if a.seconds > 0 else None
    sys.stderr.write('ys_device_tcp: listening on 127.0.0.1:%d (%d parameters)\n' % (a.port, len(dev.keys)))
    sys.stderr.flush()
    while end is None or time.time() < end:
        try:
            conn, _ = srv.accept()
        except socket.timeout:
            continue
        threading.Thread(target=serve_client, args=(dev, conn), daemon=True).start()


if __name__ == '__main__':
    main()
