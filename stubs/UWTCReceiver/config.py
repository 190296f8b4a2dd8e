# Stand-in, not part of the product: the settings of the stand-in receiver that TC Central's
# Tools > Configure Receiver reads and writes, kept in memory for as long as the stand-in runs,
# so that what the program writes is read back on the next open.
#
# Radio modem registers (modem command mode, after "+++"; replies end in CR):
#   ATCH, ATID, ATMY          read: "<hex>\r"          set: "ATCH C" -> "OK\r"
#   ATWR, ATCN                "OK\r" (ATCN leaves modem command mode; the caller handles that)
# Receiver command mode (after "***"; replies end in CR LF), n = channel 1..4:
#   CHANNEL                   MWTC receivers' RF channel A/B/C
#   ADDRn PROCUNITSn AVALUEn AMODEn ADBn AREMOTEn CTOn FTOCn SCALELOWn SCALEHIGHn TCOFFSETn
#   OUTPUTAMBIENTn            read: "NAME = value\r\n"   set: "NAME value" -> "SET OK\r\n"
# A line that is none of these gets None, so the caller answers it as it would.

CHANNEL_SETTINGS = ("ADDR", "PROCUNITS", "AVALUE", "AMODE", "ADB", "AREMOTE", "CTO", "FTOC",
                    "SCALELOW", "SCALEHIGH", "TCOFFSET", "OUTPUTAMBIENT")

settings = {"ATCH": "C", "ATID": "3332", "ATMY": "0", "CHANNEL": "B"}
for _n in range(1, 5):
    settings.update({"ADDR%d" % _n: str(_n), "PROCUNITS%d" % _n: "F", "AVALUE%d" % _n: "100",
                     "AMODE%d" % _n: "1", "ADB%d" % _n: "2", "AREMOTE%d" % _n: "0",
                     "CTO%d" % _n: "60", "FTOC%d" % _n: "1", "SCALELOW%d" % _n: "0",
                     "SCALEHIGH%d" % _n: "1000", "TCOFFSET%d" % _n: "0",
                     "OUTPUTAMBIENT%d" % _n: "0"})


def handle(line):
    """Answer one command line (without its CR) of either command mode, or None."""
    line = line.strip()
    name, _, value = line.partition(" ")
    name = name.upper()
    value = value.strip()
    if name in ("ATWR", "ATCN"):
        return "OK\r"
    if name not in settings:
        return None
    if name.startswith("AT"):
        if not value:
            return settings[name] + "\r"
        settings[name] = value.upper()
        return "OK\r"
    if not value:
        return "%s = %s\r\n" % (name, settings[name])
    settings[name] = value
    return "SET OK\r\n"
