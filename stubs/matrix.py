#!/usr/bin/env python3
"""Stand-in for the 8x8 LED matrix, a device these machines lack.

Makes a pseudo-terminal whose port end is linked at PORT (default /dev/ttyUSB0), a name that the
program's port list shows. For each transmission, ended by the byte 255, it prints the bytes it
received and the 8 rows of the pattern, bit 0 on top. Runs until stopped; the link goes then.
"""
import os
import signal
import sys
import tty

port = sys.argv[1] if len(sys.argv) > 1 else "/dev/ttyUSB0"
master, slave = os.openpty()
tty.setraw(slave)
os.symlink(os.ttyname(slave), port)
for stop in (signal.SIGINT, signal.SIGTERM):
    signal.signal(stop, lambda *_: sys.exit(0))
print("matrix at", port, flush=True)
columns = []
try:
    while True:
        for value in os.read(master, 256):
            if value != 255:
                columns.append(value)
                continue
            print("received:", *columns, 255)
            for bit in range(8):
                print("".join("#" if column >> bit & 1 else "." for column in columns))
            sys.stdout.flush()
            columns = []
finally:
    os.unlink(port)
