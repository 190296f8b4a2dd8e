#!/usr/bin/env python3
"""Stand-in, not the product: plays one wireless end device on a pseudo-terminal for the
configuration wizard (002). It answers what the wizard sends from its own settings, keeps the
settings it is sent, and makes a data logger's files from the records it is given.

Layers it speaks (the wizard's notes, Appendix A):
  * the radio modem: "+++" -> "OK" CR; in command mode ATxx -> hex CR, ATxx value -> "OK" CR,
    ATCN leaves command mode; the repeaters' 915/868 modem is reached with "X915" then "+++";
  * the device firmware: NAME -> "NAME = value" CR LF, NAME value -> "NAME = value" CR LF, an
    unknown name or a bad value -> "ERROR" CR LF; "enq" -> ID CR LF firmware CR LF [range] CR LF;
    calibration CP / COS / CT with their values, RDP / RDT;
  * the HHF1000: INT/ADR/PAN/CHN/DST with a hex value or none, answered by one CR-ended line;
  * the MWTCD logger: HEADER n and DLOAD n as 36-byte packets (STX, length, data, checksum so
    that bytes 1..34 add up to 0xFF), ERASE.

Usage:
  uwtc_transmitter.py DEVICE_ID [--firmware 1.00] [--set NAME=VALUE ...] [--files FILES.json]
                      [--state STATE.json] [--log LOG.txt] [--link PATH]
                      [--mute NAME ...] [--corrupt HEADER=N|DLOAD=N]
The first line written to stdout is the pseudo-terminal's path; give it to the wizard (or link it
with --link to a port name the wizard scans). --state holds the device's settings as JSON after
every change. FILES.json is a list of logger files:
  [{"start": "2026-03-01T08:00:00", "interval": 10, "units": "F", "tc": "K",
    "records": [[700, 71.5], [702, 71.6]]}]   (one value per record: process only)
--mute NAME never answers that command; --corrupt DLOAD=N sends the first N packets of that kind of
transfer (HEADER or DLOAD, resends included) with a bad checksum.
"""
import argparse
import datetime
import json
import os
import select
import signal
import sys
import tty

STX, ACK, NAK, CAN, EOT = 2, 6, 21, 24, 21

GROUPS = {
    "TC": "UWTC1 UWTC2 UWTCNB9 UWTCNEMA UWTC1J UWTC2J UWTC2JNB9 UWTC2JNEMA UWTC2USCA UWTCNB9USCA "
          "UWTC2NEMAUSCA UWXL24TC",
    "RTD": "UWRTD1 UWRTD2 UWRTDNB9 UWRTD2NEMA UWTRD2NEMA UWRTD1J UWRTD2J UWRTD2JNB9 UWRTD2JNEMA "
           "UWRTD2USCA UWRTDNB9USCA UWTRD2NEMAUSCA UWXL24RTD UWXL24RTDEU",
    "RH": "UWRH1 UWRH2 UWRH2NEMA UWRH2JNEMA UWRH2USCA UWRH2NEMAUSCA UWXL24RH",
    "IR": "UWIR2NEMA UWIR2JNEMA UWIR2NEMAUSCA UWXL24IR",
    "PC": "UWPC2NEMA UWPC2JNEMA UWPC2NEMAUSCA UWXL24PC",
    "PH": "UWPH2NEMA UWPH2JNEMA UWPH2NEMAUSCA UWXL24PH",
    "MWTC": "MWTC915 MWTC868 MWTC868S",
    "MWRT": "MWRT915 MWRT868 MWRT868S",
    "MWTCD": "MWTCD915 MWTCD868 MWTCD868S",
    "RPT": "UWTCRPT915 UWTCRPT868",
    "HHF": "HHF1000-PT",
    "REC": "UWREC2 UWREC4 UWREC6",
}
GROUP_OF = {dev: g for g, ids in GROUPS.items() for dev in ids.split()}

# Firmware settings each group holds, with their starting values.
LOG_SETTINGS = {"LOGA": "0", "LOGD": "1/1/26", "LOGT": "0:0:0", "LOGE": "1", "RF": "1",
                "LOGL": "1", "LOGU": "F"}
PSOC = {
    "TC": {"TCTYPE": "K", "INTERVAL": "10"},
    "RTD": {"RTDTYPE": "0", "WIRE": "3", "INTERVAL": "10"},
    "RH": {"INTERVAL": "10"},
    "IR": {"E": "0.95", "INTERVAL": "10"},
    "PC": {"RANGE": "1", "INTERVAL": "10"},
    "PH": {"INTERVAL": "10"},
    "MWTC": {"TCTYPE": "K", "CHANNEL": "B", "INTERVAL": "10"},
    "MWRT": {"RTDTYPE": "0", "WIRE": "3", "CHANNEL": "B", "INTERVAL": "10"},
    "MWTCD": dict({"TCTYPE": "K", "CHANNEL": "B", "INTERVAL": "10"}, **LOG_SETTINGS),
    "RPT": {}, "HHF": {"INT": "3"}, "REC": {}, None: {},
}
RANGES = ["0-1V", "0-5V", "0-10V", "4-20mA"]
ALPHAS = ["385", "392"]


def modem_defaults(side, device):
    if side == "xsc":
        return {"ID": "7FFF", "DH": "0"} if device.endswith("868") else {"ID": "3332", "HP": "0", "DT": "0"}
    return {"MY": "0", "ID": "3332", "CH": "C", "DL": "0", "SM": "0", "AP": "0", "PL": "4"}


def is_hex(text):
    try:
        int(text, 16)
        return text != ""
    except ValueError:
        return False


def packet(data, corrupt=False):
    """One 36-byte packet: STX, length, data padded with zeros, checksum, ETX."""
    p = bytearray(36)
    p[0], p[1] = STX, len(data)
    p[2:2 + len(data)] = data
    p[34] = (0xFF - sum(p[1:34])) & 0xFF
    if corrupt:
        p[34] = (p[34] + 1) & 0xFF
    p[35] = 3
    return bytes(p)


class Transmitter:
    def __init__(self, args):
        self.args = args
        self.device = args.device_id
        self.group = GROUP_OF.get(self.device)
        self.modem = {"xb24": modem_defaults("xb24", self.device),
                      "xsc": modem_defaults("xsc", self.device)}
        self.modem["xb24"]["MY"] = "1"
        self.psoc = dict(PSOC[self.group])
        self.clock = None
        self.calibration = {"pH": "factory", "RTD": "factory"}
        self.cal_pending = None
        self.files = []
        self.corrupt = {"HEADER": 0, "DLOAD": 0}
        for pair in args.corrupt:
            kind, count = pair.split("=")
            self.corrupt[kind] = int(count)
        for pair in args.set:
            name, value = pair.split("=", 1)
            if name in self.modem["xb24"]:
                self.modem["xb24"][name] = value
            elif name.startswith("X") and name[1:] in self.modem["xsc"]:
                self.modem["xsc"][name[1:]] = value
            elif name in self.calibration:
                self.calibration[name] = value
            elif name in self.psoc:
                self.psoc[name] = value
            else:
                sys.exit("%s holds no setting %s" % (self.device, name))
        if args.files:
            with open(args.files) as f:
                for spec in json.load(f):
                    self.add_file(spec)
        self.side = "xb24"
        self.command_mode = False
        self.text = ""
        self.binary = None   # ("HEADER"|"DLOAD", packets, index) while a transfer runs
        self.out = b""
        self.save_state()

    # ---- state -------------------------------------------------------------------------------
    def add_file(self, spec):
        records = spec["records"]
        length = 4 if records and len(records[0]) > 1 else 2
        first = sum(f["count"] * f["length"] for f in self.files)
        self.files.append({
            "start": datetime.datetime.fromisoformat(spec["start"]),
            "interval": int(spec["interval"]), "units": spec.get("units", "F"),
            "tc": spec.get("tc", self.psoc.get("TCTYPE", "K")), "records": records,
            "count": len(records), "length": length, "first": first,
            "address": int(spec.get("address", int(self.modem["xb24"]["MY"], 16))),
            "battery_mv": int(spec.get("battery_mv", 3012)),
        })

    def save_state(self):
        if not self.args.state:
            return
        state = {"id": self.device, "modem": self.modem["xb24"], "modem915": self.modem["xsc"],
                 "settings": self.psoc, "clock": self.clock, "calibration": self.calibration,
                 "files": len(self.files), "command_mode": self.command_mode}
        tmp = self.args.state + ".tmp"
        with open(tmp, "w") as f:
            json.dump(state, f, indent=1)
        os.replace(tmp, self.args.state)

    def log(self, text):
        if self.args.log:
            with open(self.args.log, "a") as f:
                f.write(text + "\n")

    def reply(self, text):
        self.out += text.encode("latin-1")

    # ---- input -------------------------------------------------------------------------------
    def feed(self, data):
        for byte in data:
            if self.binary is not None:
                self.binary_byte(byte)
            elif byte == 13:
                line, self.text = self.text, ""
                if line:
                    self.log(line)
                    self.line(line)
            elif byte != 10:
                self.text += chr(byte)
                if self.text == "+++":
                    self.text = ""
                    self.log("+++")
                    if "+++" not in self.args.mute:
                        self.command_mode = True
                        self.reply("OK\r")
                        self.save_state()

    def line(self, line):
        parts = line.split(None, 1)
        name = parts[0]
        value = parts[1].strip() if len(parts) > 1 else ""
        if name in self.args.mute:
            return
        if name == "enq":
            self.enq()
        elif name.startswith("AT"):
            if self.command_mode:
                self.at(name[2:], value)
        elif name == "X915":
            self.side = "xsc"
            self.command_mode = False
        elif name == "---":
            self.side = "xb24"
            self.command_mode = False
        elif self.group == "HHF":
            self.hhf(name)
        elif self.cal_pending is not None:
            self.calibrate_value(name)
        else:
            self.firmware(name, value)
        self.save_state()

    # ---- layers ------------------------------------------------------------------------------
    def enq(self):
        if self.group == "HHF":
            # The HHF1000 gives its version as four fields (V;a;b;c;d;), which the wizard reads:
            # a shorter --firmware such as the default 1.00 is filled up with zeros.
            fields = self.args.firmware.split(".")
            fields += ["0"] * (4 - len(fields))
            self.reply(self.device + "\rV;" + ";".join(fields) + ";\r")
            return
        third = RANGES[int(self.psoc["RANGE"])] if self.group == "PC" else ""
        self.reply("%s\r\n%s\r\n%s\r\n" % (self.device, self.args.firmware, third))

    def at(self, reg, value):
        regs = self.modem[self.side]
        if reg == "CN":
            self.command_mode = False
            self.side = "xb24"
            self.reply("OK\r")
        elif reg == "WR":
            self.reply("OK\r")
        elif reg == "RE":
            self.modem[self.side] = modem_defaults(self.side, self.device)
            self.reply("OK\r")
        elif reg not in regs:
            self.reply("ERROR\r")
        elif value == "":
            self.reply(regs[reg] + "\r")
        elif is_hex(value) and not (reg == "CH" and not 0x0B <= int(value, 16) <= 0x1A):
            regs[reg] = "%X" % int(value, 16)
            self.reply("OK\r")
        else:
            self.reply("ERROR\r")

    def hhf(self, line):
        name, value = line[:3], line[3:]
        registers = {"ADR": "MY", "PAN": "ID", "CHN": "CH", "DST": "DL"}
        if name == "INT":
            target, key = self.psoc, "INT"
        elif name in registers:
            target, key = self.modem["xb24"], registers[name]
        else:
            self.reply("ERROR\r")
            return
        if value == "":
            self.reply(target[key] + ";\r")
        elif is_hex(value):
            target[key] = "%X" % int(value, 16)
            self.reply("OK\r")
        else:
            self.reply("ERROR\r")

    def valid(self, name, value):
        try:
            if name == "TCTYPE":
                return value in "BCEJKNRST" and len(value) == 1
            if name == "RTDTYPE" or name in ("LOGA", "LOGE", "RF", "LOGL"):
                return value in ("0", "1")
            if name == "WIRE":
                return value in ("2", "3")
            if name == "E":
                return 0.1 <= float(value) <= 1.0
            if name == "CHANNEL":
                return value in ("A", "B") or (value == "C" and not self.device.endswith("S"))
            if name == "RANGE":
                return 0 <= int(value) < len(RANGES)
            if name == "INTERVAL":
                return 1 <= int(value) <= 3600
            if name == "LOGU":
                return value in ("F", "C", "K", "R")
            if name in ("LOGD", "DATE"):
                m, d, y = (int(v) for v in value.split())
                return bool(datetime.date(2000 + y, m, d))
            if name in ("LOGT", "TIME"):
                h, mi, s = (int(v) for v in value.split())
                return bool(datetime.time(h, mi, s))
        except ValueError:
            return False
        return False

    def firmware(self, name, value):
        logger = self.group == "MWTCD"
        if logger and name == "FILES" and not value:
            self.reply("FILES = %d\r\n" % len(self.files))
        elif logger and name in ("HEADER", "DLOAD") and value.isdigit() and 1 <= int(value) <= len(self.files):
            self.start_transfer(name, self.files[int(value) - 1])
        elif logger and name == "ERASE":
            self.files = []
            self.out += b"ERASED OK\r\n"
        elif logger and name in ("DATE", "TIME") and self.valid(name, value):
            self.clock = dict(self.clock or {}, **{name: value})
            self.reply("%s = %s\r\n" % (name, value))
        elif self.group in ("PH",) and name in ("CP", "COS", "CT"):
            self.cal_pending = (name, [])
            self.reply({"CP": "Low buffer pH:", "COS": "Buffer pH:", "CT": "Low temperature:"}[name] + "\r\n")
        elif self.group in ("PH",) and name in ("RDP", "RDT"):
            self.calibration["pH" if name == "RDP" else "RTD"] = "factory"
            self.reply("Factory calibration restored\r\n")
        elif name not in self.psoc:
            self.reply("ERROR\r\n")
        elif not value:
            self.reply("%s = %s\r\n" % (name, self.shown(name)))
        elif self.valid(name, value):
            if name == "LOGD":
                value = "/".join(value.split())
            elif name == "LOGT":
                value = ":".join(value.split())
            self.psoc[name] = value
            self.reply("%s = %s\r\n" % (name, self.shown(name)))
        else:
            self.reply("ERROR\r\n")

    def shown(self, name):
        value = self.psoc[name]
        if name == "RTDTYPE":
            return ALPHAS[int(value)]
        if name == "RANGE":
            return RANGES[int(value)]
        return value

    def calibrate_value(self, text):
        name, values = self.cal_pending
        try:
            values.append(float(text))
        except ValueError:
            self.cal_pending = None
            self.reply("ERROR\r\n")
            return
        needed = 1 if name == "COS" else 2
        if len(values) < needed:
            self.reply(("High buffer pH:" if name == "CP" else "High temperature:") + "\r\n")
            return
        self.cal_pending = None
        self.calibration["RTD" if name == "CT" else "pH"] = ",".join("%g" % v for v in values)
        self.reply("Calibration Completed\r\n")

    # ---- MWTCD transfers ---------------------------------------------------------------------
    def header_bytes(self, index, f):
        s = f["start"]
        h = bytearray(26)
        h[0], h[1] = index, f["interval"]
        h[2:8] = bytes([s.year - 2000, s.month, s.day, s.hour, s.minute, s.second])
        h[8:12] = f["first"].to_bytes(4, "big")
        h[12:16] = (f["first"] + f["count"] * f["length"]).to_bytes(4, "big")
        h[16:18] = f["count"].to_bytes(2, "big")
        h[18], h[19] = f["length"], ord(f["tc"])
        h[20:22] = f["address"].to_bytes(2, "big")
        h[22] = ord(f["units"])
        h[23:25] = f["battery_mv"].to_bytes(2, "big")
        return bytes(h)

    def data_packets(self, f):
        data = bytearray()
        for record in f["records"]:
            data += int(round(record[0])).to_bytes(2, "big", signed=True)
            if f["length"] == 4:
                data += int(round(record[1] * 10)).to_bytes(2, "big", signed=True)
        per = 32 // f["length"] * f["length"]
        return [bytes(data[i:i + per]) for i in range(0, len(data), per)]

    def start_transfer(self, name, f):
        index = self.files.index(f) + 1
        packets = [self.header_bytes(index, f)] if name == "HEADER" else self.data_packets(f)
        self.binary = [name, packets, -1]   # waits for the wizard's first ACK

    def send_packet(self):
        name, packets, i = self.binary
        if i >= len(packets) or (name == "HEADER" and i >= 1):
            self.out += bytes([EOT])
            self.binary = None
            return
        corrupt = self.corrupt[name] > 0
        if corrupt:
            self.corrupt[name] -= 1
        self.out += packet(packets[i], corrupt)

    def binary_byte(self, byte):
        self.log("<%02X>" % byte)
        if byte == ACK:
            self.binary[2] += 1
            self.send_packet()
        elif byte == NAK and self.binary[2] >= 0:
            self.send_packet()
        elif byte == CAN:
            self.out += bytes([CAN])
            self.binary = None


def main():
    ap = argparse.ArgumentParser(description="Stand-in end device on a pseudo-terminal.")
    ap.add_argument("device_id")
    ap.add_argument("--firmware", default="1.00")
    ap.add_argument("--set", action="append", default=[], metavar="NAME=VALUE")
    ap.add_argument("--files")
    ap.add_argument("--state")
    ap.add_argument("--log")
    ap.add_argument("--link")
    ap.add_argument("--mute", action="append", default=[])
    ap.add_argument("--corrupt", action="append", default=[], metavar="KIND=N")
    args = ap.parse_args()

    device = Transmitter(args)
    master, slave = os.openpty()
    tty.setraw(slave)      # no echo, no line editing, before the wizard opens the port
    path = os.ttyname(slave)
    if args.link:
        if os.path.islink(args.link):
            os.remove(args.link)
        os.symlink(path, args.link)

    def stop(*_):
        if args.link and os.path.islink(args.link):
            os.remove(args.link)
        sys.exit(0)
    signal.signal(signal.SIGTERM, stop)
    signal.signal(signal.SIGINT, stop)
    print(path, flush=True)

    # The slave stays open here, so the wizard's close and reopen (baud change) is no hang-up.
    while True:
        readable, _, _ = select.select([master], [], [], 0.5)
        if readable:
            device.feed(os.read(master, 4096))
            if device.out:
                os.write(master, device.out)
                device.out = b""
                device.save_state()


if __name__ == "__main__":
    main()
