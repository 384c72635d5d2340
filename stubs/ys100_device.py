#!/usr/bin/env python3
"""
ys100_device.py - STAND-IN for an older YS100 controller on a serial line (YS100 all upload)
---------------------------------------------------------------------------------------------
What it is: the device end of the YS100 upload of 010_TELDATEC (YS100CommunicationForm ->
YS100Communication.vb).  It opens a pseudo-terminal, links its port name to PATH (default
/tmp/ys100), and answers the ASCII commands the tool sends (YS100Communication.vb):

  "<command> 00 <args>" CR LF       (00 = station number)
  DG 00 01 ID        -> "DG 00 01 ID 00 YS100" CR LF          (connection check)
  DG 00 01 SYS1/SYSA -> "<command> 00 0000" CR LF
  RD 00 nn Mxxxxxx   -> "<command> 00" + nn words "0000" CR LF
  DC 00 CTR 0 / 1    -> "<command> 00" CR LF                   (control stop / run)
  DC 00 DSS          -> "<command> 00" CR LF
  XU 00 ALLA         -> "XU 00 ALLA 00" CR LF, then sends the data image by XModem (checksum):
                        waits for NAK (15h), sends 132-byte packets SOH n 255-n data[128] sum,
                        each after the ACK (06h) of the previous one (NAK: the same packet again),
                        the last packet padded with 1Ah, then EOT (04h) until ACK.  CAN (18h) ends.
  anything else      -> "<command> 01" CR LF

The image is the file given with --image, else a built-in YS100Data.BIN image in the layout that
ConvData.ConvYSS100Data reads (2611 bytes, little-endian words):
  byte 1 model code 0 (YS1700), byte 3 comm type 1 (RS485), byte 5 mode 0 (programmable)
  bytes 16.. parameter block; the stand-in conversion table rows (YSConvTable.Data.vb) lie at
        16+0x20..: SCH1 1000, SCL1 0, SCDP1 1, SCH2 2000, SCL2 0, SCDP2 1, PSH1-8 1000, PSL1-8 0,
        PSD1-8 1, VDIR1 1, SV1 2048 (50 %), CNT1 1, TAG1 "FIC-01", MV1 1024, P1 1024,
        SV2 1024, CNT2 2
  bytes 1536.. program block: area bounds at +0x50..+0x5B (6 words, value = offset - 0x10):
        main 0x100-0x1FF, sub 0x200-0x27F, sim 0x280-0x2FF; user program name "YS100PRG" at
        +48; main program words (opcode, argument): LD X1, LD P1, +, ST Y1, BSC, GO @ 2, END
  bytes 2577..2610 comm block: ADRS 1, BPS 3, STBIT 0, PAR 2, COMWR 1, LOOP1 1, LOOP2 2, TRND1 0,
        TRND2 0, ALARM 0, DUAL1 0, DUAL2 0, NAME1 "ABC", DISP1 1, NAME2 "XYZ", DISP2 2
--write-image FILE writes the built-in image to FILE and exits.

Use:  python3 stubs/ys100_device.py [--link /tmp/ys100] [--image FILE] [--log FILE]
      then, in the program, Convert > YS100 all upload, port name /tmp/ys100 (typed into the port
      box), Connect, Upload all.  Mono needs stubs/ptyserial (LD_PRELOAD) to open a pty.
Runs until killed.
"""
import argparse, os, select, struct, sys, time, tty

SOH, EOT, ACK, NAK, CAN, SUB = 0x01, 0x04, 0x06, 0x15, 0x18, 0x1A


def builtin_image():
    img = bytearray(2611)
    w = lambda o, v: img.__setitem__(slice(o, o + 2), struct.pack('<h', v))
    img[1], img[3], img[5] = 0, 1, 0
    b = 16 + 0x20
    w(b + 0x00, 1000); w(b + 0x02, 0); img[b + 0x04] = 1
    w(b + 0x06, 2000); w(b + 0x08, 0); img[b + 0x0A] = 1
    for i in range(8):
        w(b + 0x10 + 2 * i, 1000); w(b + 0x20 + 2 * i, 0); img[b + 0x30 + i] = 1
    img[b + 0x40] = 1
    w(b + 0x42, 2048); img[b + 0x44] = 1
    img[b + 0x48:b + 0x4E] = b'FIC-01'
    w(b + 0x50, 1024); w(b + 0x52, 1024); w(b + 0x62, 1024); img[b + 0x64] = 2
    p = 1536
    for k, v in enumerate([0x100, 0x1FF, 0x200, 0x27F, 0x280, 0x2FF]):
        w(p + 0x50 + 2 * k, v - 0x10)
    img[p + 48:p + 56] = b'YS100PRG'
    o = p + 0x100
    for op, a in [(1, 1), (1, 21), (16, 0), (2, 11), (107, 0), (113, 2), (121, 0)]:
        img[o], img[o + 1] = op, a
        o += 2
    c = 2577
    for i, v in enumerate([1, 3, 0, 2, 1, 1, 2, 0, 0, 0, 0, 0]):
        w(c + 2 * i, v)
    img[c + 24:c + 27] = b'ABC'; w(c + 27, 1); img[c + 29:c + 32] = b'XYZ'; w(c + 32, 2)
    return bytes(img)


class Device:
    def __init__(self, fd, image, log):
        self.fd, self.image, self.log = fd, image, log
        self.buf = b''

    def say(self, msg):
        if self.log:
            self.log.write(time.strftime('%H:%M:%S ') + msg + '\n'); self.log.flush()

    def read(self, timeout):
        r, _, _ = select.select([self.fd], [], [], timeout)
        if not r:
            return b''
        try:
            return os.read(self.fd, 4096)
        except OSError:
            return b''

    def send(self, data):
        os.write(self.fd, data)

    def wait_byte(self, wanted, timeout=60.0):
        end = time.time() + timeout
        while time.time() < end:
            d = self.read(0.5)
            for ch in d:
                if ch in wanted:
                    return ch
        return None

    def xmodem(self):
        data = self.image + bytes([SUB]) * ((-len(self.image)) % 128)
        packets = [data[i:i + 128] for i in range(0, len(data), 128)]
        if self.wait_byte((NAK, CAN)) != NAK:
            self.say('no NAK, upload abandoned'); return
        n = 0
        while n < len(packets):
            blk = (n + 1) & 0xFF
            self.send(bytes([SOH, blk, 255 - blk]) + packets[n] + bytes([sum(packets[n]) & 0xFF]))
            r = self.wait_byte((ACK, NAK, CAN))
            if r == ACK:
                n += 1
            elif r != NAK:
                self.say('cancelled at packet %d' % (n + 1)); return
        for _ in range(10):
            self.send(bytes([EOT]))
            if self.wait_byte((ACK, NAK, CAN), 10.0) == ACK:
                break
        self.say('upload sent: %d packets, %d bytes' % (len(packets), len(self.image)))

    def command(self, line):
        self.say('<- ' + line)
        parts = line.split()
        if line == 'DG 00 01 ID':
            reply = line + ' 00 YS100'
        elif line.startswith('DG 00 01 '):
            reply = line + ' 00 0000'
        elif len(parts) >= 4 and parts[0] == 'RD' and parts[1] == '00' and parts[2].isdigit():
            reply = line + ' 00' + ' 0000' * int(parts[2])
        elif parts[:2] == ['DC', '00']:
            reply = line + ' 00'
        elif line == 'XU 00 ALLA':
            self.send(b'XU 00 ALLA 00\r\n'); self.say('-> XU 00 ALLA 00')
            self.xmodem(); return
        else:
            reply = line + ' 01'
        self.send(reply.encode('ascii') + b'\r\n'); self.say('-> ' + reply)

    def run(self):
        while True:
            self.buf += self.read(1.0)
            while b'\r\n' in self.buf:
                line, self.buf = self.buf.split(b'\r\n', 1)
                line = line.strip(bytes([NAK, ACK, CAN, EOT, 0]))
                if line:
                    self.command(line.decode('ascii', 'replace').strip())


def main():
    ap = argparse.ArgumentParser(description='YS100 device stand-in on a pseudo-terminal')
    ap.add_argument('--link', default='/tmp/ys100')
    ap.add_argument('--image')
    ap.add_argument('--log')
    ap.add_argument('--write-image')
    a = ap.parse_args()
    if a.write_image:
        open(a.write_image, 'wb').write(builtin_image()); return
    image = open(a.image, 'rb').read() if a.image else builtin_image()
    master, slave = os.openpty()
    tty.setraw(slave)
    tty.setraw(master)
    if os.path.lexists(a.link):
        os.remove(a.link)
    os.symlink(os.ttyname(slave), a.link)
    log = open(a.log, 'a') if a.log else None
    # The slave end stays open here too, so the master never sees EOF when the tool closes the port.
    try:
        Device(master, image, log).run()
    finally:
        if os.path.islink(a.link):
            os.remove(a.link)


if __name__ == '__main__':
    main()
