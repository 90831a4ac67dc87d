// Stand-in for the product's real-time socket.io server, as 005_ralreRoWebSocketClient calls it.
// Listens on 127.0.0.1 (port from PORT, 0 = a free one) and prints "listening <port>".
// A client's "viewerconsole" <rid> joins the room of that council; the server prints "joined <rid>".
// Each line "<rid> <text>" on standard input is emitted as "command" <text> to that room;
// "<rid> !<event> <text>" emits <text> under another event name.
const http = require("http");
const readline = require("readline");
const { Server } = require("socket.io");

const server = http.createServer();
const io = new Server(server);

io.on("connection", (socket) => {
  socket.on("viewerconsole", (rid) => {
    socket.join("viewerconsole-" + rid);
    console.log("joined " + rid);
  });
  socket.on("disconnect", () => console.log("left " + socket.id));
});

readline.createInterface({ input: process.stdin }).on("line", (line) => {
  const space = line.indexOf(" ");
  if (space < 0) return;
  const room = io.to("viewerconsole-" + line.slice(0, space));
  const text = line.slice(space + 1);
  const other = /^!(\S+) (.*)$/.exec(text);
  if (other) room.emit(other[1], other[2]);
  else room.emit("command", text);
  console.log("sent " + line);
});

server.listen(Number(process.env.PORT || 0), "127.0.0.1", () => {
  console.log("listening " + server.address().port);
});
