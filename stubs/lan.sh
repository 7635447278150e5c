#!/bin/sh
# Stand-in LAN: a network namespace "dhcplan" holding both ends of a veth pair, so that the
# DHCP server and its test clients never touch this machine's own adapters.
#   lan0  10.99.0.1/24  the server's adapter
#   lan1  no address    the clients' side
# Run as root: stubs/lan.sh COMMAND [ARGS...] runs the command inside the namespace.
set -e
ip netns del dhcplan 2>/dev/null || true
ip netns add dhcplan
ip -n dhcplan link set lo up
ip -n dhcplan link add lan0 type veth peer name lan1
ip -n dhcplan addr add 10.99.0.1/24 dev lan0
ip -n dhcplan link set lan0 up
ip -n dhcplan link set lan1 up
exec ip netns exec dhcplan "$@"
