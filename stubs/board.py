#!/usr/bin/env python3
"""Stand-in for the LCIC-WIM weighing board on a serial port (COM<n>).

It opens a pseudo-terminal and links its slave device as COM<n> in a folder, which is the
program's working folder: Mono opens SerialPort "COM<n>" as that path. It keeps the board's
registers in memory, loaded from a data file, and answers the board's commands:

  V            the version text (V= in the data file) and CR
  R<n> CR      <n> CR <value> CR, the value in C's "%e" form; a register never set gives
               -1.797693e+308
  W<n> CR      <n> CR; then <value> CR: the register takes the value, reply <value> CR OK CR
  {            { CR, the right to write
  x            leaves a running mode: ms=<milliseconds since the last reset> CR
  t            leaves a running mode (no reply)
  S            reset: the millisecond clock restarts and the reset counter R9 counts one up
  ?            the weight and CR in "%e" form: round((A2D - R6 zero A2D) * R7 gain) steps of the
               resolution that the index R5 selects (0.0001, 0.0002, 0.0005, 0.001 ... 50)
  <            the A2D count and CR
Other characters are ignored.

The A2D count is the load on the scale. It comes from A2D= in the data file, or, when the file
<folder>/COM<n>.load exists, from the number written in it (read again for every "?" and "<"):
a test changes the load with  echo 250000 > <folder>/COM<n>.load

Data file: lines "V=<version text>", "A2D=<count>" and "R<n>=<value>"; "#" starts a comment.

Usage: python3 stubs/board.py --port 7 --dir <folder> --data stubs/board.dat [--silent]
--silent gives a port that opens but never answers. The board stays in the foreground until it
is killed (SIGTERM or SIGINT), then removes its link.
"""
import argparse
import errno
import os
import pty
import signal
import sys
import time
import tty

UNSET = -1.797693e+308


def resolution(index):
    """The weight step of resolution index 0..17: 1, 2, 5 times 10^(index // 3 - 4)."""
    return (1, 2, 5)[index % 3] * 10.0 ** (index // 3 - 4)


class Board:
    def __init__(self, data_file, load_file):
        self.version = ""
        self.a2d = 0
        self.registers = {}
        self.load_file = load_file
        self.started = time.time()
        self.command = None     # "R", "W" or "W=" while a line up to CR is being collected
        self.line = b""
        self.address = 0        # the register a W command writes
        with open(data_file) as f:
            for text in f:
                text = text.split("#")[0].strip()
                if not text:
                    continue
                key, value = [part.strip() for part in text.split("=", 1)]
                if key == "V":
                    self.version = value
                elif key == "A2D":
                    self.a2d = int(value)
                else:
                    self.registers[int(key[1:])] = float(value)

    def register(self, n, default=UNSET):
        return self.registers.get(n, default)

    def load(self):
        try:
            with open(self.load_file) as f:
                return int(float(f.read()))
        except (OSError, ValueError):
            return self.a2d

    def weight(self):
        zero = self.register(6, 0.0)
        gain = self.register(7, 1.0)
        step = resolution(int(self.register(5, 12)))
        return round((self.load() - zero) * gain) * step

    def answer(self, data):
        """Takes the bytes the program sent and returns the reply bytes."""
        reply = b""
        for byte in data:
            c = chr(byte)
            if self.command:
                if c == "\r":
                    reply += self.end_of_line(self.line.decode("ascii", "replace").strip())
                    self.line = b""
                else:
                    self.line += bytes([byte])
            elif c in "RW":
                self.command = c
            elif c == "V":
                reply += (self.version + "\r").encode()
            elif c == "{":
                reply += b"{\r"
            elif c == "x":
                reply += ("ms=%d\r" % ((time.time() - self.started) * 1000)).encode()
            elif c == "S":
                self.started = time.time()
                self.registers[9] = self.register(9, 0.0) + 1
            elif c == "?":
                reply += ("%e\r" % self.weight()).encode()
            elif c == "<":
                reply += ("%d\r" % self.load()).encode()
        return reply

    def end_of_line(self, text):
        command, self.command = self.command, None
        try:
            if command == "R":
                return ("%s\r%e\r" % (text, self.register(int(text)))).encode()
            if command == "W":
                self.address = int(text)
                self.command = "W="
                return (text + "\r").encode()
            self.registers[self.address] = float(text)
            return ("%e\rOK\r" % self.registers[self.address]).encode()
        except ValueError:
            return (text + "\r").encode()


def main():
    parser = argparse.ArgumentParser(description="LCIC-WIM board stand-in on a pseudo-terminal")
    parser.add_argument("--port", type=int, required=True)
    parser.add_argument("--dir", default=".")
    parser.add_argument("--data", required=True)
    parser.add_argument("--silent", action="store_true")
    args = parser.parse_args()

    link = os.path.join(args.dir, "COM%d" % args.port)
    board = Board(args.data, link + ".load")
    master, slave = pty.openpty()
    tty.setraw(slave)
    if os.path.lexists(link):
        os.remove(link)
    os.symlink(os.ttyname(slave), link)
    os.close(slave)   # the program opens the slave; the master stays open
    signal.signal(signal.SIGTERM, lambda signum, frame: sys.exit(0))
    print("COM%d -> %s" % (args.port, os.readlink(link)), file=sys.stderr, flush=True)
    try:
        while True:
            try:
                data = os.read(master, 256)
            except OSError as e:
                # EIO: no program has the port open; poll until one opens it again.
                if e.errno != errno.EIO:
                    raise
                time.sleep(0.01)
                continue
            if not args.silent:
                os.write(master, board.answer(data))
    except KeyboardInterrupt:
        pass
    finally:
        if os.path.islink(link):
            os.remove(link)


if __name__ == "__main__":
    main()
