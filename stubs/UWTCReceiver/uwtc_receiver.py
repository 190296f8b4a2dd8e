#!/usr/bin/env python3
"""Stand-in, not the product: plays the wireless receiver (base station) on a pseudo-terminal for
TC Central (009). It answers the connect probe and "enq" for the receiver type it is given, and
sends the 16-byte sensor frames of the channels it is given, each with its true checksum.

What it speaks (shared/notes/009_TCCentral.md, 1.J):
  * the radio modem: "+++" -> "OK" CR and modem command mode; ATMY -> "ERROR" / "FFFF" for the
    915 / 868 MHz modems, else the address; ATAP1, ATPL 0, ATWR -> "OK" CR; ATDD -> "ERROR" (915)
    or a device type (868); ATCN -> "OK" CR and back to data mode;
  * the receiver: "***" CR -> receiver command mode; "enq" -> ID CR LF firmware CR LF output CR LF
    ">" (nothing for --type none); "RemoteAlarm 0|1" -> "RemoteAlarm = n" CR LF (the master alarm
    output); "---" CR -> data mode;
  * any other command line goes to config.handle(line) (the receiver settings, config.py) and its
    answer, if any, is sent.
  * in data mode, every PERIOD seconds, one frame per channel:
    7E 00 0C 81 ADDR(2) RSSI 00 LETTER PROC(2) AMB(2) BAT(2) CHECKSUM, where
    CHECKSUM = 0xFF - (sum of bytes 3..14 AND 0xFF); PROC and AMB are signed, big-endian.

Usage:
  uwtc_receiver.py [--link /dev/ttyUSB0] [--type UWREC4] [--firmware 110607] [--output TC-K]
                   [--modem 0|1|2] [--period 1] [--channel ADDR:LETTER:PROC:AMB[:BAT[:RSSI]] ...]
                   [--file CHANNELS.txt] [--fail CMD] [--mute] [--log LOG.txt]
  A channel is given by its raw frame fields: --channel 1:K:72:705 sends address 1, a type K
  thermocouple at 72 (deg F) with ambient 70.5 (tenths), battery 3100 and RSSI 40 by default.
  CHANNELS.txt holds one such spec a line (# starts a comment) and is read again every period.
  --fail CMD answers "ERROR" CR to that probe command (e.g. ATAP1); --mute answers nothing at all
  (a port with no receiver). The pseudo-terminal is linked as --link (a name Mono lists as a
  serial port) and the link is removed on exit.
"""
import argparse
import os
import select
import signal
import sys
import time
import tty

sys.path.insert(0, os.path.dirname(os.path.abspath(__file__)))
import config  # noqa: E402  (the receiver settings; issue 5)

SOF, API_RX16 = 0x7E, 0x81


def frame(addr, letter, proc, amb, bat=3100, rssi=40):
    """One 16-byte sensor frame with its checksum."""
    body = bytes([API_RX16, (addr >> 8) & 0xFF, addr & 0xFF, rssi & 0xFF, 0, ord(letter)])
    body += (proc & 0xFFFF).to_bytes(2, "big") + (amb & 0xFFFF).to_bytes(2, "big")
    body += (bat & 0xFFFF).to_bytes(2, "big")
    return bytes([SOF, 0, len(body)]) + body + bytes([0xFF - (sum(body) & 0xFF)])


def parse_channel(spec):
    f = spec.strip().split(":")
    if len(f) < 4:
        raise ValueError("channel spec needs ADDR:LETTER:PROC:AMB: %r" % spec)
    vals = [int(f[0]), f[1], int(f[2]), int(f[3])] + [int(v) for v in f[4:6]]
    return tuple(vals)


class Receiver:
    def __init__(self, args, fd):
        self.args, self.fd = args, fd
        self.mode = "data"          # data | modem | receiver
        self.pending = b""
        self.remote_alarm = 0
        self.quiet_until = 0.0
        self.log = open(args.log, "a") if args.log else sys.stdout

    def say(self, text):
        print(text, file=self.log, flush=True)

    def send(self, text):
        if text:
            self.write(text.encode("latin-1"))

    def write(self, data):
        try:
            os.write(self.fd, data)
        except BlockingIOError:
            pass                                      # nobody reads the port: the bytes are lost

    def channels(self):
        chans = [parse_channel(c) for c in self.args.channel]
        if self.args.file and os.path.exists(self.args.file):
            with open(self.args.file) as fh:
                for line in fh:
                    line = line.split("#", 1)[0].strip()
                    if line:
                        chans.append(parse_channel(line))
        return chans

    def enq_reply(self):
        if self.args.type.lower() == "none":
            return ""
        return "%s\r\n%s\r\n%s\r\n>" % (self.args.type, self.args.firmware, self.args.output)

    def probe_reply(self, cmd, ok):
        return "ERROR\r" if cmd in self.args.fail else ok

    def feed(self, data):
        self.pending += data
        while True:
            if self.mode != "receiver" and self.pending.endswith(b"+++"):
                self.pending = b""
                self.say("<- +++")
                time.sleep(0.1)                       # guard time
                self.mode = "modem"
                self.send(self.probe_reply("+++", "OK\r"))
                continue
            if b"\r" not in self.pending:
                return
            raw, _, self.pending = self.pending.partition(b"\r")
            line = raw.decode("latin-1").strip().lstrip("+")
            if line:
                self.command(line)

    def command(self, line):
        self.say("<- %s [%s]" % (line, self.mode))
        up = line.upper()
        modem = self.args.modem
        if self.mode == "data":
            if line == "***":
                self.mode = "receiver"
            return                                    # anything else is not for the receiver
        if self.mode == "modem":
            if up == "ATMY" and modem:
                reply = "ERROR\r" if modem == 1 else "FFFF\r"
            elif up == "ATDD":
                reply = "ERROR\r" if modem == 1 else "10000\r"
            elif up in ("ATAP1", "ATPL 0", "ATWR"):
                reply = self.probe_reply(up, "OK\r")
            elif up == "ATCN":
                reply = self.probe_reply(up, "OK\r")
                if reply == "OK\r":
                    self.mode = "data"
                    self.quiet_until = time.monotonic() + 1.0   # the host enters *** next
            else:
                reply = config.handle(line)
            self.send(reply)
            return
        # receiver command mode
        if line == "---":
            self.mode = "data"
        elif line == "***":
            pass
        elif line == "enq":
            self.send(self.enq_reply())
        elif up.startswith("REMOTEALARM "):
            self.remote_alarm = int(line.split()[1])
            self.say("remote alarm %s" % ("on" if self.remote_alarm else "off"))
            self.send("RemoteAlarm = %d\r\n" % self.remote_alarm)
        else:
            self.send(config.handle(line))

    def tick(self):
        if self.mode != "data" or time.monotonic() < self.quiet_until:
            return
        for ch in self.channels():
            self.write(frame(*ch))


def main():
    ap = argparse.ArgumentParser(description="Stand-in receiver for TC Central on a pseudo-terminal.")
    ap.add_argument("--link", default="/dev/ttyUSB0")
    ap.add_argument("--type", default="UWREC4", help="enq device ID, or none")
    ap.add_argument("--firmware", default="110607")
    ap.add_argument("--output", default="TC-K")
    ap.add_argument("--modem", type=int, default=0, choices=(0, 1, 2))
    ap.add_argument("--period", type=float, default=1.0)
    ap.add_argument("--channel", action="append", default=[])
    ap.add_argument("--file")
    ap.add_argument("--fail", action="append", default=[])
    ap.add_argument("--mute", action="store_true")
    ap.add_argument("--log")
    args = ap.parse_args()
    args.fail = [c.upper() for c in args.fail]
    for spec in args.channel:
        parse_channel(spec)

    master, slave = os.openpty()
    tty.setraw(slave)
    os.set_blocking(master, False)
    if os.path.islink(args.link):
        os.unlink(args.link)
    os.symlink(os.ttyname(slave), args.link)

    def stop(*_):
        if os.path.islink(args.link):
            os.unlink(args.link)
        sys.exit(0)
    signal.signal(signal.SIGTERM, stop)
    signal.signal(signal.SIGINT, stop)

    rec = Receiver(args, master)
    print("%s -> %s" % (args.link, os.ttyname(slave)), flush=True)
    next_tick = time.monotonic() + args.period
    try:
        while True:
            r, _, _ = select.select([master], [], [], max(0.0, next_tick - time.monotonic()))
            if r:
                data = os.read(master, 1024)
                if not args.mute:
                    rec.feed(data)
            if time.monotonic() >= next_tick:
                next_tick += args.period
                if not args.mute:
                    rec.tick()
    finally:
        stop()


if __name__ == "__main__":
    main()
