#!/usr/bin/env python3
"""Stand-in for the LCIC-WIM weighing board on a serial port (COM<n>).

It opens a pseudo-terminal and links its slave device as COM<n> in a folder, which is the
program's working folder: Mono opens SerialPort "COM<n>" as that path. It keeps the board's
registers in memory, loaded from a data file, and answers the board's commands:

  V            the version text (V= in the data file), with no CR after it (006 takes a CR
               after the first character for a reply of more than one line)
  R<n> CR      <n> CR <value> CR, the value in C's "%e" form; a register never set gives
               -1.797693e+308. R10001 is the lock state: 1 (no point) while a password other
               than PATUAH is in R2006.., else 0 in "%e" form
  W<n> CR      <n> CR; then <value> CR: the register takes the value, reply <value> CR OK CR;
               the serial number R1066..R1070 takes it only while R1065 is 4803923 (the key),
               else the reply is <value> CR alone
  {            { CR, the right to write
  x            leaves a running mode: ms=<milliseconds since the last reset> CR
  t            leaves a running mode (no reply)
  S            reset: the millisecond clock restarts
  ?            the weight and CR in "%e" form: round((A2D - R6 zero A2D) * R7 gain) steps of the
               resolution that the index R5 selects (0.0001, 0.0002, 0.0005, 0.001 ... 50)
  <            the A2D count and CR
  :999 CR, ::  RS-485 scan: *<address> CR for a board at RS-485 address R301 (1..64), 00 OK#0 CR
               for a board at address 0 (R301 0 or not set)
  :<n> CR      RS-485 selection: the board at address n answers ^<n> CR A<n> CR; any other n
               deselects it, and it then answers nothing until it is selected again
  n            #<address> CR, the board's RS-485 address
  /            hello: / CR
  T            the temperature and CR in "%e" form (TEMP= in the data file, 25 when not given)
  I            the four inputs and CR, input 4 first, "1" on: from <folder>/COM<n>.in when it
               exists (a test writes e.g. 0101 in it), else IN= in the data file, else 0000
  O            the four outputs and CR, output 4 first, "1" on; an output whose set-point mode
               R111..R114 is 1 is on while the weight is at least its set-point R101..R104
  a..d, A..D   output 1..4 on (a..d) or off (A..D); no reply
  v<volts> CR  the analog output: <volts> CR OK CR in "%e" form;  @  reads it back: <volts> CR
  z            zero: the present A2D count becomes the zero, reply z CR;  Z  restores the
               calibration's zero R6, reply Z CR (a reset restores it too)
  _            the A/D test: A2d OK CR, or ErrA2d1 (no CR) when the count is outside 24 bits
  !            the simulated-dots check: ! CR;  ^  a simulated dot: the weight as for "?"
  After a reset (S), when the auto-transmit interval R20 is 3..52734, the board sends its
  readings, the weight in resolution steps and CR, 52734/R20 a second (as many as the baud
  rate carries) until x or t, which drop the readings the program has not taken yet.
  w            WIM run mode, reply w CR: the board samples the weight every 10 ms; a container
               is the time the weight stays above 20 resolution steps. Then:
               l    L=<containers so far> CR
               v    the report of the last container: i =  1, OnePointTimeMS = 10.000 and
                    LastAccumulatedIndex = <samples>, each line ending CR LF
               r    the last container's weights, "%e" CR each, then END CR
               x    leaves WIM mode (ms=... CR as above)
Other characters are ignored. With R115 (the board's baud rate) in the data file, or written and
taken by a reset, the board hears only a port set to that baud rate.

The A2D count is the load on the scale. It comes from A2D= in the data file, or, when the file
<folder>/COM<n>.load exists, from the number written in it (read again for every "?" and "<"):
a test changes the load with  echo 250000 > <folder>/COM<n>.load

Data file: lines "V=<version text>", "A2D=<count>", "R<n>=<value>", "IN=<4 inputs>" and
"TEMP=<degrees>"; "#" starts a comment.

Usage: python3 stubs/board.py --port 7 --dir <folder> --data stubs/board.dat [--silent]
--silent gives a port that opens but never answers. The board stays in the foreground until it
is killed (SIGTERM or SIGINT), then removes its link.
"""
import argparse
import errno
import os
import pty
import select
import signal
import sys
import termios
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
        self.selected = True    # False while the RS-485 bus has another board selected
        self.inputs = "0000"
        self.temperature = 25.0
        self.outputs = [False] * 4
        self.analog = 0.0
        self.zero = None        # the A2D count zeroed by "z"; None: the calibration's R6
        self.mode = None        # "fast" while readings stream after a reset, "wim" in WIM mode
        self.next_time = 0.0    # when the next reading is sent or the next WIM sample taken
        self.containers = 0
        self.samples = []       # the weights of the container on the scale now
        self.last_container = []
        self.dropped = False    # set by stop(): the readings still queued for the program are dropped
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
                elif key == "IN":
                    self.inputs = value
                elif key == "TEMP":
                    self.temperature = float(value)
                else:
                    self.registers[int(key[1:])] = float(value)

        self.baud = int(self.registers[115]) if 115 in self.registers else None

    def register(self, n, default=UNSET):
        return self.registers.get(n, default)

    def load(self):
        try:
            with open(self.load_file) as f:
                return int(float(f.read()))
        except (OSError, ValueError):
            return self.a2d

    def weight(self):
        zero = self.register(6, 0.0) if self.zero is None else self.zero
        gain = self.register(7, 1.0)
        step = resolution(int(self.register(5, 12)))
        return round((self.load() - zero) * gain) * step

    def locked(self):
        """A password in R2006.. other than PATUAH ("PAT" = 5259604) locks the parameters."""
        return self.register(2006) not in (UNSET, 0.0, 5259604.0)

    def rs485_address(self):
        address = self.register(301, 0.0)
        return int(address) if 0 < address <= 64 else 0

    def scan_reply(self):
        address = self.rs485_address()
        return ("*%d\r" % address if address else "00 OK#0\r").encode()

    def answer(self, data):
        """Takes the bytes the program sent and returns the reply bytes."""
        reply = b""
        for byte in data:
            c = chr(byte)
            if self.command == ":" and c == ":":
                self.command, self.line = None, b""
                reply += self.scan_reply()
            elif self.command:
                if c == "\r":
                    reply += self.end_of_line(self.line.decode("ascii", "replace").strip())
                    self.line = b""
                else:
                    self.line += bytes([byte])
            elif c == ":":
                self.command = c
            elif not self.selected:
                pass
            elif c in "RW":
                self.command = c
            elif c == "V":
                reply += self.version.encode()
            elif c == "{":
                reply += b"{\r"
            elif c == "x":
                self.stop()
                reply += ("ms=%d\r" % ((time.time() - self.started) * 1000)).encode()
            elif c == "t":
                self.stop()
            elif c == "S":
                self.started = time.time()
                self.reset()
            elif c == "?":
                reply += ("%e\r" % self.weight()).encode()
            elif c == "<":
                reply += ("%d\r" % self.load()).encode()
            elif c == "/":
                reply += b"/\r"
            elif c == "n":
                reply += ("#%d\r" % self.rs485_address()).encode()
            elif c == "T":
                reply += ("%e\r" % self.temperature).encode()
            elif c in "IO":
                reply += (self.io_status(c) + "\r").encode()
            elif c in "abcdABCD":
                self.outputs["abcd".index(c.lower())] = c.islower()
            elif c == "v" and self.mode == "wim":
                reply += ("WIM report\r\ni =  1\r\nOnePointTimeMS = 10.000\r\nLastAccumulatedIndex = %d\r\n"
                          % len(self.last_container)).encode()
            elif c == "v":
                self.command = c
            elif c == "@":
                reply += ("%.3f\r" % self.analog).encode()
            elif c == "z":
                self.zero = self.load()
                reply += b"z\r"
            elif c == "Z":
                self.zero = None
                reply += b"Z\r"
            elif c == "_":
                reply += b"A2d OK\r" if 0 <= self.load() < 2 ** 24 else b"ErrA2d1"
            elif c == "!":
                reply += b"!\r"
            elif c == "^":
                reply += ("%e\r" % self.weight()).encode()
            elif c == "w":
                self.mode, self.samples, self.next_time = "wim", [], time.time()
                reply += b"w\r"
            elif c == "l":
                reply += ("L=%d\r" % self.containers).encode()
            elif c == "r":
                reply += "".join("%e\r" % w for w in self.last_container).encode() + b"END\r"
        return reply

    def steps(self):
        return int(round(self.weight() / resolution(int(self.register(5, 12)))))

    def io_status(self, c):
        if c == "I":
            try:
                with open(self.load_file[:-len(".load")] + ".in") as f:
                    return f.read().strip()
            except OSError:
                return self.inputs
        on = list(self.outputs)
        for n in range(1, 5):
            if self.register(110 + n, 0.0) == 1:
                on[n - 1] = self.weight() >= self.register(100 + n, 0.0)
        return "".join("1" if on[n] else "0" for n in (3, 2, 1, 0))

    def reset(self):
        """A reset: the calibration's zero again, the baud rate R115 taken, and the readings sent
        when the auto-transmit interval R20 allows."""
        self.zero = None
        if 115 in self.registers:
            self.baud = int(self.registers[115])
        self.mode = "fast" if 3 <= self.register(20, 0.0) <= 52734 else None
        self.next_time = time.time()

    def stop(self):
        """Leaves a running mode; the readings not yet taken by the program are dropped."""
        self.dropped = self.mode == "fast"
        self.mode = None

    def hears(self, baud):
        return self.baud is None or self.baud == baud

    def tick(self, baud):
        """What the board sends by itself by now: the readings of a running fast mode; in WIM mode
        it takes its samples."""
        now = time.time()
        out = b""
        if self.mode == "fast":
            reading = ("%d\r" % self.steps()).encode()
            interval = max(self.register(20) / 52734.0, len(reading) * 10.0 / baud)
            while self.next_time <= now and len(out) < 4096:
                out += reading
                self.next_time += interval
        elif self.mode == "wim":
            threshold = 20 * resolution(int(self.register(5, 12)))
            while self.next_time <= now:
                self.next_time += 0.01
                w = self.weight()
                if w > threshold:
                    self.samples.append(w)
                elif self.samples:
                    self.containers += 1
                    self.last_container, self.samples = self.samples, []
        return out

    def end_of_line(self, text):
        command, self.command = self.command, None
        try:
            if command == "v":
                self.analog = float(text)
                return ("%e\rOK\r" % self.analog).encode()
            if command == ":":
                if text == "999":
                    return self.scan_reply()
                self.selected = int(text) == self.rs485_address()
                return ("^%s\rA%s\r" % (text, text)).encode() if self.selected else b""
            if command == "R" and int(text) == 10001:
                return ("%s\r%s\r" % (text, "1" if self.locked() else "%e" % 0)).encode()
            if command == "R":
                return ("%s\r%e\r" % (text, self.register(int(text)))).encode()
            if command == "W":
                self.address = int(text)
                self.command = "W="
                return (text + "\r").encode()
            if 1066 <= self.address <= 1070 and self.register(1065) != 4803923:
                return (text + "\r").encode()    # the serial number: only while R1065 opens it
            self.registers[self.address] = float(text)
            return ("%e\rOK\r" % self.registers[self.address]).encode()
        except ValueError:
            return (text + "\r").encode()


BAUDS = {getattr(termios, "B%d" % b): b for b in (4800, 9600, 19200, 38400, 57600, 115200)}


def port_baud(master):
    """The baud rate the program set on its end of the pseudo-terminal."""
    return BAUDS.get(termios.tcgetattr(master)[4], 0)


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
    slave_name = os.ttyname(slave)
    os.symlink(slave_name, link)
    os.close(slave)   # the program opens the slave; the master stays open
    signal.signal(signal.SIGTERM, lambda signum, frame: sys.exit(0))
    print("COM%d -> %s" % (args.port, os.readlink(link)), file=sys.stderr, flush=True)
    os.set_blocking(master, False)   # what the program does not read in time is lost, as on a UART
    try:
        while True:
            data = b""
            if select.select([master], [], [], 0.005)[0]:
                try:
                    data = os.read(master, 256)
                except BlockingIOError:
                    pass
                except OSError as e:
                    # EIO: no program has the port open; poll until one opens it again.
                    if e.errno != errno.EIO:
                        raise
                    time.sleep(0.01)
                    continue
            if args.silent:
                continue
            baud = port_baud(master)
            out = board.answer(data) if data and board.hears(baud) else b""
            if board.dropped:
                # The queue of what the program has not read is the slave's input queue.
                fd = os.open(slave_name, os.O_RDWR | os.O_NOCTTY | os.O_NONBLOCK)
                termios.tcflush(fd, termios.TCIFLUSH)
                os.close(fd)
                board.dropped = False
            out += board.tick(baud or 115200)
            if out:
                try:
                    os.write(master, out)
                except BlockingIOError:
                    pass
    except KeyboardInterrupt:
        pass
    finally:
        if os.path.islink(link):
            os.remove(link)


if __name__ == "__main__":
    main()
