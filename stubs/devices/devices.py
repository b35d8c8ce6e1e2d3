#!/usr/bin/env python3
"""Device stand-in for Peltabex (002): plays the inverters, the DSS solar boiler, the P1 smart
meter and the Matrix Orbital LCD on 127.0.0.1 TCP ports, one port per device kind, e.g.

    python3 devices.py --soladin 5101 --p1 5109 --lcd 5111 --lcd-screen /tmp/lcd.txt

Every request the program sends is answered with a reply computed from the request and a state
that changes: the power follows the sun over the (simulated) day, the energy counters grow.
Checksums and CRCs are made as each protocol wants them, so the program's own parsing does the
parsing. --time HH:MM starts the simulated clock at that time of day (default: the real clock),
--speed N runs it N times as fast. Serial links: see start.sh (socat + ptymodem.c).
"""
import argparse
import math
import socket
import socketserver
import struct
import sys
import threading
import time

ARGS = None
START = time.time()


def day_hours():
    """Simulated time of day in hours."""
    if ARGS.time:
        h, m = ARGS.time.split(":")
        base = int(h) + int(m) / 60.0
    else:
        t = time.localtime()
        base = t.tm_hour + t.tm_min / 60.0 + t.tm_sec / 3600.0
    return (base + (time.time() - START) * ARGS.speed / 3600.0) % 24


def sun():
    """0 at night, 1 at noon."""
    return max(0.0, math.sin(math.pi * (day_hours() - 6) / 12))


class Inverter:
    """A PV inverter: power over the day, a total energy and operating time that grow."""

    def __init__(self, pnom, total_kwh, hours):
        self.pnom = pnom
        self.total = total_kwh
        self.hours = hours
        self.peak = 0.0
        self.last = time.time()
        self.lock = threading.Lock()

    def update(self):
        with self.lock:
            now = time.time()
            dt = (now - self.last) * ARGS.speed / 3600.0
            self.last = now
            p = self.pac()
            self.total += p * dt / 1000.0
            if p > 0:
                self.hours += dt
            self.peak = max(self.peak, p)

    def pac(self):
        return round(self.pnom * 0.9 * sun())

    def vdc(self):
        return 0.0 if sun() == 0 else 160 + 60 * sun()

    def vac(self):
        return 230.0

    def fac(self):
        return 50.0

    def temp(self):
        return 20 + 25 * sun()


def csum8(b):
    return bytes([sum(b) & 0xFF])


def crc16_modbus(b):
    crc = 0xFFFF
    for x in b:
        crc ^= x
        for _ in range(8):
            crc = (crc >> 1) ^ 0xA001 if crc & 1 else crc >> 1
    return crc


def crc16_arc(b):
    crc = 0
    for x in b:
        crc ^= x
        for _ in range(8):
            crc = (crc >> 1) ^ 0xA001 if crc & 1 else crc >> 1
    return crc


def crc_growatt(b):
    """Check of the GroWatt "3F 23" frames: the sum of each byte XOR its position, 16 bits,
    high byte first."""
    return sum(x ^ i for i, x in enumerate(b)) & 0xFFFF


class Handler(socketserver.BaseRequestHandler):
    """Reads requests from the stream and answers them; one class per device kind."""

    def recv(self, n):
        data = b""
        while len(data) < n:
            part = self.request.recv(n - len(data))
            if not part:
                raise EOFError
            data += part
        return data

    def recv_until(self, end):
        data = b""
        while not data.endswith(end):
            data += self.recv(1)
        return data

    def handle(self):
        try:
            while True:
                reply = self.answer()
                if reply:
                    self.request.sendall(reply)
        except (EOFError, ConnectionError, OSError):
            pass


# ---------------------------------------------------------------- Soladin 600 / Windmaster 500
class Soladin(Handler):
    inv = None

    def answer(self):
        req = self.recv(9)
        if csum8(req[:8]) != req[8:]:
            return None
        inv = self.inv
        inv.update()
        cmd = req[4]
        head = req[2:4] + req[0:2] + bytes([cmd])  # source and destination swapped
        if cmd == 0xC1:
            body = head + b"\xf3\x00\x00"
        elif cmd == 0xB4:  # firmware
            body = head + bytes(8) + bytes([0x04, 0x00, 0x0A, 0x01, 0x15, 0x03]) + bytes(11)
        elif cmd == 0xB6:  # power
            body = (head + b"\x00" + b"\x00\x00"
                    + struct.pack("<HHHHH", round(inv.vdc() * 10), round(inv.pac() / 0.95 / inv.vdc() * 100) if inv.vdc() else 0,
                                  round(inv.fac() * 100), round(inv.vac()), 0)
                    + struct.pack("<H", inv.pac()) + struct.pack("<I", round(inv.total * 100))[:3]
                    + bytes([round(inv.temp())]) + struct.pack("<Q", round(inv.hours * 60))[:6])
        elif cmd == 0xB9:  # peak power
            body = head + bytes(19) + struct.pack("<H", round(inv.peak)) + bytes(4)
        elif cmd == 0x97:  # reset peak
            inv.peak = 0.0
            body = head + b"\x00\x00\x00"
        elif cmd == 0x9A:  # history of day req[5]
            day = req[5]
            body = head + bytes([max(0, 150 - day * 7)]) + struct.pack("<H", max(0, 250 - day * 11))
        else:
            return None
        return body + csum8(body)


# ---------------------------------------------------------------- OK4-100
class OK4(Handler):
    inv = None
    address = 1
    serial = 412345

    def answer(self):
        head = self.recv(2)
        cmd = self.recv_until(b"\r")
        chk = self.recv(1)[0]
        frame = head + cmd
        if (~sum(frame) & 0x7F) != chk or head[1] != self.address:
            return None
        inv = self.inv
        inv.update()
        c = cmd.decode("ascii").rstrip("\r").rstrip("?")
        vac_cal, vac_nom, vdc_min, vdc_start, vdc_stop, wh_cal = 1000, 230, 20, 150, 50, 50
        vdc = 0 if sun() == 0 else 25 + 20 * sun()
        iac = inv.pac() / inv.vac()
        t = inv.temp()
        data = {
            "S6": "%06d " % self.serial,
            "S7": "%06d " % (self.serial + 1000),
            "S8": "12.3   ",
            "S9": "%02d  %03d" % (vdc_min, vac_nom),
            "W42": "000%04X" % vac_cal,
            "W44": "000%04X" % wh_cal,
            "B4B": "000%02X00" % vdc_start,
            "B4A": "000%02X00" % vdc_stop,
            "B0A": "00%02X000" % (0 if vdc == 0 else round(vdc_stop + (vdc / vdc_min - 1) * (vdc_start - vdc_stop))),
            "B09": "00%02X000" % round(255 / (1 + math.exp(12.3953 - 3920 / (t + 273)))),
            "E": "%06X " % round(inv.total * 1000),
            "W02": "000%04X" % round(inv.vac() * vac_cal / vac_nom),
            "W04": "000%04X" % round(iac / ((50 / wh_cal) * (vac_cal / vac_nom) * 0.0004291534423828125)),
        }.get(c)
        if data is None:
            return None
        body = ((c + "==")[:3] + data).encode("ascii")
        return body + bytes([((~sum(body)) & 0x7F) + 0x80])


# ---------------------------------------------------------------- Chint / CPS / CMS family
class Chint(Handler):
    inv = None
    serial = b"CMS2K00417"
    model = b"CMS 2000"
    fields = bytes.fromhex("0001040D414243444748494A4C")

    def answer(self):
        head = self.recv(9)
        if head[:2] != b"\xaa\x55":
            return None
        data = self.recv(head[8])
        chk = self.recv(2)
        if struct.pack(">H", sum(head + data) & 0xFFFF) != chk:
            return None
        src, dst, ctrl, func = head[2:4], head[4:6], head[6], head[7]
        me = struct.pack(">H", getattr(self.server, "chint_address", 0))
        inv = self.inv
        inv.update()
        if ctrl == 0x10 and func == 0x00:
            out = self.serial
        elif ctrl == 0x10 and func == 0x01 and data[:-1] == self.serial:
            self.server.chint_address = data[-1]
            me = struct.pack(">H", data[-1])
            out = b"\x06"
        elif ctrl == 0x11 and dst == me and func == 0x00:
            out = self.fields
        elif ctrl == 0x11 and dst == me and func == 0x03:
            out = (b"1" + b"  2000" + b"V1.30" + self.model.ljust(16) + b"CMS".ljust(16)
                   + self.serial.ljust(16) + b" 360")
        elif ctrl == 0x11 and dst == me and func == 0x02:
            vdc = inv.vdc()
            e_today = round(inv.total * 100) % 10000
            tot = round(inv.total * 10)
            hrs = round(inv.hours)
            out = struct.pack(">13H", round(inv.temp() * 10), round(vdc * 10),
                              round(inv.pac() / 0.95 / vdc * 10) if vdc else 0, e_today,
                              round(inv.pac() / inv.vac() * 10), round(inv.vac() * 10),
                              round(inv.fac() * 100), inv.pac(), tot >> 16, tot & 0xFFFF,
                              hrs >> 16, hrs & 0xFFFF, 1)
        else:
            return None
        frame = b"\xaa\x55" + me + src + bytes([ctrl, func | 0x80, len(out)]) + out
        return frame + struct.pack(">H", sum(frame) & 0xFFFF)


# ---------------------------------------------------------------- Mastervolt XS / QS
class Mastervolt(Handler):
    inverters = {}  # address -> (model code, Inverter)

    def answer(self):
        req = self.recv(9)
        if csum8(req[:8]) != req[8:]:
            return None
        addr = struct.unpack(">H", req[:2])[0]
        cmd = req[4]
        if cmd == 0xC1 and addr == 0:
            out = b""
            for a, (model, _) in sorted(self.inverters.items()):
                chunk = b"\x00\x00" + struct.pack(">H", a) + b"\xc1" + bytes([model]) + b"\x00\x00"
                out += chunk + csum8(chunk)
            return req + out
        if cmd == 0xB4 and addr - 256 in self.inverters:
            a = addr - 256
            body = (bytes(7) + b"XS" + bytes([a & 0xFF]) + b"A" + bytes([0x34, 0x56]) + bytes([0x01, 0x02, 0x03, 0x04])
                    + bytes(13))
        elif addr in self.inverters and cmd in (0xB6, 0x9A):
            inv = self.inverters[addr][1]
            inv.update()
            if cmd == 0x9A:
                body = bytes(19)
            else:
                vdc = inv.vdc()
                body = (bytes(8) + struct.pack("<HHHHHH", round(vdc), round(inv.pac() / 0.95 / vdc * 100) if vdc else 0,
                                               round(inv.fac() * 100), round(inv.vac()),
                                               round(inv.pac() / inv.vac() * 100), inv.pac())
                        + struct.pack("<I", round(inv.total * 100))[:3] + bytes([round(inv.temp())])
                        + struct.pack("<I", round(inv.hours * 60))[:3] + bytes(3))
        else:
            return None
        return req + body + csum8(body)


# ---------------------------------------------------------------- GroWatt ("3F 23" protocol)
class GroWatt(Handler):
    inv = None
    address = 1
    serial = b"GW30A41017"

    def answer(self):
        req = self.recv(8)
        if struct.pack(">H", crc_growatt(req[:6])) != req[6:] or req[:2] != b"\x3f\x23" or req[2] != self.address:
            return None
        inv = self.inv
        inv.update()
        cmd = req[4]
        head = req[:6]
        vdc = inv.vdc()
        if cmd == 0x53:
            body = head + self.serial
        elif cmd == 0x43:
            body = head + b"\x1f" + struct.pack(">I", inv.pnom * 10) + struct.pack(">H", 1200) + b"\x01\x01" + b"G.1.5" + bytes(17)
        elif cmd == 0x42:
            body = head + bytes(9) + struct.pack(">II", round(inv.total * 10), round(inv.hours * 10)) + bytes(4)
        elif cmd == 0x41:
            body = (head + b"\x23" + struct.pack(">H", round(vdc * 10)) + bytes(2)
                    + struct.pack(">HHHHH", round(inv.pac() / 0.95 * 10), round(inv.vac() * 10),
                                  round(inv.pac() / inv.vac() * 10), round(inv.fac() * 100), inv.pac() * 10)
                    + bytes(16) + struct.pack(">H", round(inv.temp() * 10)) + bytes(2))
        else:
            return None
        return body + struct.pack(">H", crc_growatt(body))


# ---------------------------------------------------------------- Tress (ASCII)
class Tress(Handler):
    inv = None

    def answer(self):
        cmd = self.recv_until(b"\r").decode("ascii", "replace").strip()
        inv = self.inv
        inv.update()
        c = cmd[-3:]
        payload = {
            "MOD": "1,%05d,1," % (inv.pnom // 100),
            "ST1": "%03d,%04d,0000" % (round(inv.vdc()), round(inv.pac() / 0.95 / inv.vdc() * 10) if inv.vdc() else 0),
            "ST2": "%03d,%03d,%03d,%03d" % (round(inv.vac()), round(inv.vac()), round(inv.vac()), round(inv.fac() * 10)),
            "ST3": "%04d,0000,0000" % round(inv.pac() / inv.vac() * 10),
            "ST4": "0000,%07d" % round(inv.total),
        }.get(c)
        if not cmd.startswith("^P000") or payload is None:
            return None
        return ("^D%03d%s;" % (len(payload) + 4, c) + payload).encode("ascii")


# ---------------------------------------------------------------- SolarEdge (Modbus RTU, SunSpec)
class SolarEdge(Handler):
    inv = None
    serial = b"7E1A2B3C"

    def answer(self):
        req = self.recv(8)
        if struct.pack("<H", crc16_modbus(req[:6])) != req[6:] or req[:6] != bytes.fromhex("01039C40007A"):
            return None
        inv = self.inv
        inv.update()
        regs = bytearray(244)

        def put(reg, data):
            i = (reg - 40001) * 2
            regs[i:i + len(data)] = data

        def word(reg, value):
            put(reg, struct.pack(">H", value & 0xFFFF))

        put(40005, b"SolarEdge".ljust(32))
        put(40021, b"SE5000".ljust(16))
        put(40045, b"0003.2186".ljust(16))
        put(40053, self.serial)
        word(40069, 1)
        vdc = inv.vdc()
        word(40072, round(inv.pac() / inv.vac() * 100)); word(40076, -2)
        word(40077, round(inv.vac() * 10)); word(40083, -1)
        word(40084, inv.pac()); word(40085, 0)
        word(40086, round(inv.fac() * 100)); word(40087, -2)
        put(40094, struct.pack(">I", round(inv.total * 1000)))
        word(40097, round(inv.pac() / 0.97 / vdc * 100) if vdc else 0); word(40098, -2)
        word(40099, round(vdc * 10)); word(40100, -1)
        word(40101, round(inv.pac() / 0.97)); word(40102, 0)
        word(40104, round(inv.temp() * 100))
        word(40108, 4 if inv.pac() > 0 else 2)
        frame = b"\x01\x03\xf4" + bytes(regs)
        crc = crc16_modbus(frame)
        return frame + struct.pack("<H", crc)


# ---------------------------------------------------------------- P1 smart meter (DSMR 5)
class Meter:
    def __init__(self):
        self.t = [1234.567, 2345.678]   # consumed T1, T2
        self.d = [345.678, 789.012]     # delivered T1, T2
        self.gas = 1234.567
        self.last = time.time()
        self.lock = threading.Lock()
        self.solar = Inverter(3000, 0, 0)

    def telegram(self):
        with self.lock:
            now = time.time()
            dt = (now - self.last) * ARGS.speed / 3600.0
            self.last = now
            h = day_hours()
            tariff = 2 if 7 <= h < 23 else 1
            load = 350 + 250 * math.sin(h)
            net = load - self.solar.pac()
            if net > 0:
                self.t[tariff - 1] += net * dt / 1000
            else:
                self.d[tariff - 1] += -net * dt / 1000
            self.gas += 0.05 * dt
            stamp = time.strftime("%y%m%d%H%M%S") + "W"
            lines = [
                "/ISK5\\2M550T-1012", "",
                "1-3:0.2.8(50)",
                "0-0:1.0.0(%s)" % stamp,
                "0-0:96.1.1(4530303434303037333832373434313137)",
                "1-0:1.8.1(%010.3f*kWh)" % self.t[0],
                "1-0:1.8.2(%010.3f*kWh)" % self.t[1],
                "1-0:2.8.1(%010.3f*kWh)" % self.d[0],
                "1-0:2.8.2(%010.3f*kWh)" % self.d[1],
                "0-0:96.14.0(%04d)" % tariff,
                "1-0:1.7.0(%06.3f*kW)" % (max(net, 0) / 1000),
                "1-0:2.7.0(%06.3f*kW)" % (max(-net, 0) / 1000),
                "0-0:96.7.21(00005)",
                "0-0:96.7.9(00002)",
                "0-0:96.13.0()",
                "1-0:32.7.0(230.1*V)",
                "1-0:31.7.0(%03d*A)" % round(abs(net) / 230),
                "0-1:24.1.0(003)",
                "0-1:96.1.0(4730303339303031363532303530323136)",
                "0-1:24.2.1(%s)(%09.3f*m3)" % (stamp, self.gas),
                "!"]
            text = "\r\n".join(lines)
            return (text + "%04X\r\n" % crc16_arc(text.encode("ascii"))).encode("ascii")


class P1(Handler):
    meter = None

    def handle(self):
        try:
            while True:
                self.request.sendall(self.meter.telegram())
                time.sleep(ARGS.p1_interval)
        except (ConnectionError, OSError):
            pass


# ---------------------------------------------------------------- DSS solar boiler
class Boiler:
    def __init__(self):
        self.boiler = 45.0
        self.hours = 1234.0
        self.last = time.time()

    def state(self):
        now = time.time()
        dt = (now - self.last) * ARGS.speed / 3600.0
        self.last = now
        collector = 15 + 60 * sun()
        pump = 60 if collector - self.boiler > 8 else 0
        if pump:
            self.boiler = min(85.0, self.boiler + 4 * dt)
            self.hours += dt
        else:
            self.boiler = max(20.0, self.boiler - 0.5 * dt)
        return collector, pump


class DSS(Handler):
    boiler = None

    def answer(self):
        cmd = self.recv_until(b"\r").decode("ascii", "replace").strip()
        collector, pump = self.boiler.state()
        if cmd == "T":
            return ("T;%05.1f;%05.1f;%d\r\n" % (collector, self.boiler.boiler, pump)).encode("ascii")
        if cmd == "O":
            return ("O;%d\r\n" % round(self.boiler.hours)).encode("ascii")
        return None


# ---------------------------------------------------------------- Matrix Orbital LCD
class LCD(Handler):
    ARGC = {0x47: 2, 0x50: 1, 0x99: 1, 0x42: 1}

    def handle(self):
        screen = [[" "] * 40 for _ in range(4)]
        col = row = 0
        try:
            while True:
                b = self.recv(1)[0]
                if b == 0xFE:
                    cmd = self.recv(1)[0]
                    args = self.recv(self.ARGC.get(cmd, 0))
                    if cmd == 0x58:
                        screen = [[" "] * 40 for _ in range(4)]
                        col = row = 0
                    elif cmd == 0x48:
                        col = row = 0
                    elif cmd == 0x47:
                        col, row = args[0] - 1, args[1] - 1
                    elif cmd == 0x50:
                        self.log("contrast %d" % args[0])
                    elif cmd == 0x99:
                        self.log("brightness %d" % args[0])
                else:
                    if 0 <= row < 4 and 0 <= col < 40:
                        screen[row][col] = chr(b)
                    col += 1
                    if col == 40:
                        self.dump(screen)
        except (EOFError, ConnectionError, OSError):
            pass

    def log(self, text):
        print("LCD " + text, flush=True)

    def dump(self, screen):
        text = "\n".join("".join(r) for r in screen) + "\n"
        if ARGS.lcd_screen:
            with open(ARGS.lcd_screen, "w", encoding="latin-1") as f:
                f.write(text)


class Server(socketserver.ThreadingTCPServer):
    allow_reuse_address = True
    daemon_threads = True


def main():
    global ARGS
    p = argparse.ArgumentParser(description="Peltabex device stand-in")
    for kind in ("soladin", "windmaster", "ok4", "chint", "mastervolt", "growatt", "tress", "solaredge", "p1", "dss", "lcd"):
        p.add_argument("--" + kind, type=int, metavar="PORT", help="TCP port of the %s stand-in" % kind)
    p.add_argument("--ok4-address", type=int, default=1)
    p.add_argument("--growatt-address", type=int, default=1)
    p.add_argument("--mastervolt-addresses", default="0005:DB", help="address:model code, comma separated")
    p.add_argument("--lcd-screen", help="file that always holds the LCD's 4 rows")
    p.add_argument("--p1-interval", type=float, default=1.0)
    p.add_argument("--time", help="simulated time of day at start, HH:MM")
    p.add_argument("--speed", type=float, default=1.0)
    ARGS = p.parse_args()

    Soladin.inv = Inverter(600, 1234.56, 4321.0)
    OK4.inv, OK4.address = Inverter(100, 123.456, 0), ARGS.ok4_address
    Chint.inv = Inverter(2000, 2345.6, 5432)
    GroWatt.inv, GroWatt.address = Inverter(3000, 3456.7, 6543.2), ARGS.growatt_address
    Tress.inv = Inverter(3000, 4567, 0)
    SolarEdge.inv = Inverter(5000, 5678.901, 0)
    Mastervolt.inverters = {int(a, 16): (int(m, 16), Inverter(2000, 6789.01, 7654.0))
                            for a, m in (x.split(":") for x in ARGS.mastervolt_addresses.split(","))}
    P1.meter = Meter()
    DSS.boiler = Boiler()
    windmaster = type("Windmaster", (Soladin,), {"inv": Inverter(500, 987.65, 3210.0)})

    handlers = {"soladin": Soladin, "windmaster": windmaster, "ok4": OK4, "chint": Chint, "mastervolt": Mastervolt,
                "growatt": GroWatt, "tress": Tress, "solaredge": SolarEdge, "p1": P1, "dss": DSS, "lcd": LCD}
    servers = []
    for kind, handler in handlers.items():
        port = getattr(ARGS, kind)
        if port:
            server = Server(("127.0.0.1", port), handler)
            threading.Thread(target=server.serve_forever, daemon=True).start()
            servers.append(server)
            print("%s on 127.0.0.1:%d" % (kind, port), flush=True)
    if not servers:
        p.error("no device kind given")
    try:
        while True:
            time.sleep(3600)
    except KeyboardInterrupt:
        pass


if __name__ == "__main__":
    main()
