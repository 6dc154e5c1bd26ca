# Stand-in for the keyboard emulator box on serial port COM1 that Utils.KeyboardEmulator types through.
# Usage: python3 stubs/keyboard/device.py [port]   (default COM1, in the current folder, where the
# program opens "COM1"; the program runs there with LD_PRELOAD=stubs/keyboard/bin/ptyserial.so).
# socat makes a pseudo-terminal with `port` linked to its far end; the device prints "ready <port>",
# then reads each key code that arrives and writes it down, one line each: the code in hex and the
# key it stands for. Codes: ASCII for the printable keys; 0x80 Ctrl-Alt-Del; 0x81-0x87 a modifier
# pressed, 0x91-0x97 the same one let go; 0xA0-0xAB F1-F12; 0xD5-0xD8 the arrows; 0xDB Del.
import ctypes
import os
import subprocess
import sys
import time

NAMES = {0x08: "Backspace", 0x09: "Tab", 0x0D: "Enter", 0x1B: "Esc", 0x20: "Space", 0xDB: "Del",
         0x80: "Ctrl-Alt-Del", 0xD5: "Up", 0xD6: "Down", 0xD7: "Left", 0xD8: "Right"}
MODIFIERS = ["Ctrl-L", "Shift-L", "Alt-L", "Ctrl-R", "Shift-R", "Alt-R", "ScrollLock"]


def decode(code):
    if code in NAMES:
        return NAMES[code]
    if 0x21 <= code <= 0x7E:
        return chr(code)
    if 0x81 <= code <= 0x87:
        return MODIFIERS[code - 0x81] + " down"
    if 0x91 <= code <= 0x97:
        return MODIFIERS[code - 0x91] + " up"
    if 0xA0 <= code <= 0xAB:
        return "F%d" % (code - 0x9F)
    return "?"


port = sys.argv[1] if len(sys.argv) > 1 else "COM1"
# socat is ended (SIGTERM, it then removes the link) when this device ends.
link = subprocess.Popen(["socat", "-u", "pty,raw,echo=0,link=" + port, "STDOUT"], stdout=subprocess.PIPE,
                        preexec_fn=lambda: ctypes.CDLL(None).prctl(1, 15))
while not os.path.islink(port):
    time.sleep(0.05)
print("ready", port, flush=True)
while True:
    data = os.read(link.stdout.fileno(), 64)
    if not data:
        break
    for code in data:
        print("%02X %s" % (code, decode(code)), flush=True)
