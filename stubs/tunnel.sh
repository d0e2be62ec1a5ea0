#!/bin/sh
# Stand-in for the tunnel program that cls_tunnel starts: "tunnel.sh <desktop port> <local port>".
# It listens on 127.0.0.1 at the local port and hands each connection on, through socat, to the
# shared desktop stand-in at that port on this machine, until it is killed or the program that
# started it ends; its socat dies with it.
[ -n "$TUNNEL_STARTED" ] || TUNNEL_STARTED=1 exec setpriv --pdeathsig KILL "$0" "$@"
while :; do
    setpriv --pdeathsig KILL socat -t 10 TCP-LISTEN:"$2",bind=127.0.0.1,reuseaddr TCP:127.0.0.1:"$1",shut-none
done
