#!/usr/bin/env python3
"""Stand-in for the receiver's TCP text feed (one message a line, lines ended by CR LF).

It is not the receiver: it listens on 127.0.0.1 at PORT (default 30003), sends each line of
FILE to every client that connects, and keeps the connection open until the client leaves or
the stand-in is stopped (Ctrl+C).

    python3 stubs/feed.py stubs/sample.txt [PORT]
"""
import socket
import sys
import threading


def serve(conn, lines):
    with conn:
        for line in lines:
            conn.sendall(line.encode() + b"\r\n")
        while conn.recv(4096):  # the client's bytes are read and dropped until it leaves
            pass


def main():
    with open(sys.argv[1]) as f:
        lines = f.read().splitlines()
    port = int(sys.argv[2]) if len(sys.argv) > 2 else 30003
    server = socket.create_server(("127.0.0.1", port))
    print(f"feed stand-in on 127.0.0.1:{port}, {len(lines)} lines a client", flush=True)
    while True:
        conn, _ = server.accept()
        threading.Thread(target=serve, args=(conn, lines), daemon=True).start()


if __name__ == "__main__":
    try:
        main()
    except KeyboardInterrupt:
        pass
